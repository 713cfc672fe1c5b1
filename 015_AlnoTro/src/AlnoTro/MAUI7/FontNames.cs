/*
 * String constants whose values, not member names, are what any lookup has to match. Eight of the
 * ten values add an X suffix, while FARegular and FASolid equal their member names.
 */
namespace AlnoTro.MAUI7
{
    public static class FontNames
    {
        public const string Poppins = "PoppinsX";
        public const string PoppinsBold = "PoppinsBoldX";
        public const string OpenSansRegular = "OpenSansRegularX";
        public const string DIN = "DINX";
        public const string DINBlack = "DINBlackX";
        public const string DINBold = "DINBoldX";
        public const string DINMedium = "DINMediumX";
        public const string PoppinsItalic = "PoppinsItalicX";
        public const string FARegular = "FARegular";
        public const string FASolid = "FASolid";
    }
}
