/*
 * Pairs a DateTime value with a boolean flag, both exposed as read-write properties over private
 * fields; until they are set, the flag is false and the date is DateTime's default,
 * DateTime.MinValue.
 */
using System;

namespace TeldaFen.Grid
{
    public class DateTimeReturn
    {
        bool isValidDateTime = false;
        public bool IsValidDateTime
        {
            get { return isValidDateTime; }
            set { isValidDateTime = value; }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public DateTimeReturn()
        {
            
        }
        DateTime dateTime;
        public DateTime DateTimeValue
        {
            get { return dateTime; }
            set { dateTime = value; }
        }
    }
}
