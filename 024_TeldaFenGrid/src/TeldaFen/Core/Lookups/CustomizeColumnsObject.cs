/*
 * Pairs a record type with a field name as a column key whose identity is its display text:
 * ToString builds that text, and Equals and GetHashCode both compare it lowercased, so keys match
 * regardless of letter case.
 */
using System;

namespace TeldaFen.Core.Lookups
{
    public class CustomizeColumnsObject
    {
        public CRecordType RecordType { get; set; }
        public string FieldName { get; set; }
        public string ColumnCaption { get; set; }

        public CustomizeColumnsObject(CRecordType recordType, string fieldname)
        {
            RecordType = recordType;
            FieldName = fieldname;
        }

        public CustomizeColumnsObject()
        {
        }

        public override string ToString()
        {
            string rectype = "";
            // Maps the record type to a label; CustomTable becomes "Table", and any unmatched
            // value leaves the label empty, giving text like "City []".
            switch (RecordType)
            {
                case CRecordType.Main:
                    rectype = "Main";
                    break;
                case CRecordType.Group:
                    rectype = "Group";
                    break;
                case CRecordType.Company:
                    rectype = "Company";
                    break;
                case CRecordType.CustomTable:
                    rectype = "Table";
                    break;
                case CRecordType.Opporunity:
                    rectype= "Opportunity";
                    break;
                case CRecordType.Product:
                    rectype = "Product";
                    break;
                default:
                    break;
            }

            // Example: FieldName "City" with Company gives "City [Company]".
            return this.FieldName + " [" + rectype + "]";
        }

        public override bool Equals(object obj)
        {
            string left = this.ToString().ToLower();
            // Any object whose text lowercases to the same string counts as equal, so the plain
            // string "city [company]" matches.
            string right = obj.ToString().ToLower();
            return left.Equals(right);
        }

        public override int GetHashCode()
        {
            return this.ToString().ToLower().GetHashCode();
        }
    }
}
