/*
 * Pairs a string value with an integer position.
 */
namespace TeldaFen.Grid
{
    public class ValuePos
    {
        public string Value { get; set; }
        public int Pos { get; set; }
    }
}
