// Stand-in for DeployLX's NoLicenseException and its validation records: why no licence was found.
using System;
using System.Collections.ObjectModel;

namespace DeployLX.Licensing.v5
{
    [Serializable]
    public partial class NoLicenseException : Exception
    {
        private readonly ValidationRecordCollection validationRecords;

        public NoLicenseException(string message, ValidationRecordCollection validationRecords)
            : base(message)
        {
            this.validationRecords = validationRecords ?? new ValidationRecordCollection();
        }

        public ValidationRecordCollection ValidationRecords
        {
            get { return validationRecords; }
        }

        /// <summary>
        /// The message, then "Reason:" and the validation records.
        /// </summary>
        public override string ToString()
        {
            return Message + Environment.NewLine + "Reason:" + Environment.NewLine + validationRecords.ToString();
        }
    }

    public partial class ValidationRecord
    {
        public ValidationRecord(string message)
        {
            Message = message;
        }

        public string Message { get; private set; }

        public override string ToString()
        {
            return Message;
        }
    }

    public partial class ValidationRecordCollection : Collection<ValidationRecord>
    {
        /// <summary>One record a line.</summary>
        public override string ToString()
        {
            return string.Join(Environment.NewLine, this);
        }
    }
}
