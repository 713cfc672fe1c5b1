/*
 * Holds a table name together with the name of its id field.
 */
namespace TeldaFen.Grid
{
    public class TableInformation
    {
        public string TableName { get; set; }
        public string IdFieldName { get; set; }
    }
}
