/*
 * Carries one SQLFunctions query result: a table or scalar text, or an error flag with the
 * exception text.
 */
using System.Data;
using System.Data.SqlClient;

namespace Norreren.SQLFunctions
{
    public class DataReturn
    {
        public DataTable DataTable { get; set; }
        public string ScalarReturn { get; set; }

        public bool IsError { get; set; }

        public string ErrorMessage { get; set; }
        public DataReturn()
        {
        }

    }
}
