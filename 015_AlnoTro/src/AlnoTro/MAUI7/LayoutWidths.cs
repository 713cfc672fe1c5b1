/*
 * Widths 1 to 12, each equal to its number, so casting to int gives the width. The default value 0
 * has no member.
 */
namespace AlnoTro.MAUI7
{
    public enum LayoutWidths
    {
        _1 = 1,
        _2 = 2,
        _3 = 3,
        _4 = 4,
        _5 = 5,
        _6 = 6,
        _7 = 7,
        _8 = 8,
        _9 = 9,
        _10 = 10,
        _11 = 11,
        _12 = 12
    }
}
