namespace AlnoTro.MAUI7.Controls
{
    /// <summary>
    /// The style of Spectrum that will be displayed on the ColorSpectrum view.
    /// </summary>
    public enum ColorSpectrumStyle
    {
        /// <summary>
        /// Vertical gradient of full saturation (Hue)
        /// </summary>
        HueOnlyStyle,

        /// <summary>
        /// Vertical gradient from full saturated flow to maximum shade level (Making black)
        /// </summary>
        HueToShadeStyle,

        /// <summary>
        /// Vertical gradient from maximum shade to fully saturated hue.
        /// </summary>
        ShadeToHueStyle,

        /// <summary>
        /// Vertical gradient from full saturated hue to maximum tint level. (Making White)
        /// </summary>
        HueToTintStyle,

        /// <summary>
        /// Vertical gradient from maximum tint level to fully saturated hue.
        /// </summary>
        TintToHueStyle,

        /// <summary>
        /// Vertical gradient from maximum tint level through fully saturated hue to maximum shade level (The Classic Spectrum).
        /// </summary>
        TintToHueToShadeStyle,

        /// <summary>
        /// Vertical gradient from Maximum Shade level through fully saturated hue to maximum tint level.
        /// </summary>
        ShadeToHueToTintStyle
    }

}
