/*
 * Values run 0 to 6 in declaration order; OpenSansRegular is then fixed at 8, leaving 7 unnamed.
 */
namespace AlnoTro.MAUI7
{
    public enum Fonts
    {
        Default,
        DIN,
        DINBlack,
        DINBold,
        DINMedium,
        Poppins,
        PoppinsBold,
        OpenSansRegular = 8
    }
}
