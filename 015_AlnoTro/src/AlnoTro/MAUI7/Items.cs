/*
 * Abstract class holding one shared constant, 500.
 */
namespace AlnoTro.MAUI7
{
    public abstract class Items
    {
        /// <summary>
        /// Callers compile this value in, so changing it means rebuilding them.
        /// </summary>
        public const int PerPage = 500;
    }
}
