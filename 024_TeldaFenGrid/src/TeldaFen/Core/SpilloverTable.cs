/*
 * Holds a table name together with the name of its id column.
 */
namespace TeldaFen.Core
{
    public class SpilloverTable
    {
        public string TableName { get; set; }
        public string IdColumn { get; set; }
    }
}
