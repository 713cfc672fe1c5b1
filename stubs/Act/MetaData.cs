// Stand-in for Act! schema metadata (Act.Framework.MetaData): a column of the data file and its data type.
using System;
using Act.Framework.Database;

namespace Act.Framework.MetaData
{
    public enum DataTypeEnum { Character = 1, Memo = 2, Number = 3, Decimal = 4, Currency = 5, YesNo = 6, Uniqueidentifier = 7, Phone = 8, Email = 9, Date = 10, Time = 11, DateTime = 12 }

    public partial class DataType
    {
        internal DataType(DataTypeEnum e) { DataTypeEnum = e; }
        public DataTypeEnum DataTypeEnum { get; }
        public override string ToString() { return DataTypeEnum.ToString(); }
    }

    public partial class Column
    {
        public enum AccessTypeNum { Admin, System, SystemUse, ReadOnly, READONLY = ReadOnly, Hidden, HIDDEN = Hidden, UpdateOnly, NotAccessible, NotReadableOrWriteable, DoNotSetValue, Full, ReadOnly2, ReadOnlyUnlessAdmin }

        private readonly FieldDescriptor _fd;
        internal Column(FieldDescriptor fd) { _fd = fd; }

        public string Name { get { return _fd.ColumnName; } }
        public string TableName { get { return _fd.TableName; } }
        public AccessTypeNum AccessType { get { return _fd.IsReadOnly ? AccessTypeNum.ReadOnly : AccessTypeNum.Full; } }

        public DataType DataType
        {
            get
            {
                switch (_fd.ACTFieldType)
                {
                    case FieldDataType.Date: return new DataType(DataTypeEnum.Date);
                    case FieldDataType.DateTime: case FieldDataType.TrackedDateTime: return new DataType(DataTypeEnum.DateTime);
                    case FieldDataType.Time: return new DataType(DataTypeEnum.Time);
                    case FieldDataType.YesNo: case FieldDataType.Boolean: return new DataType(DataTypeEnum.YesNo);
                    case FieldDataType.Number: case FieldDataType.Long: case FieldDataType.Integer: return new DataType(DataTypeEnum.Number);
                    case FieldDataType.Decimal: case FieldDataType.Double: return new DataType(DataTypeEnum.Decimal);
                    case FieldDataType.Money: case FieldDataType.Currency: return new DataType(DataTypeEnum.Currency);
                    case FieldDataType.Uniqueidentifier: case FieldDataType.Guid: return new DataType(DataTypeEnum.Uniqueidentifier);
                    default: return new DataType(DataTypeEnum.Character);
                }
            }
        }
    }

    public partial class SchemaLoadException : Exception
    {
        public SchemaLoadException(string message) : base(message) { }
    }
}
