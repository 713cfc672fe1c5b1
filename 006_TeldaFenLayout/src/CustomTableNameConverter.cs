/*
 * Supplies the property grid with a drop-down of custom table names, read from the metadata
 * manager's custom table list and sorted alphabetically. Because the values are exclusive, only a
 * listed name can be chosen.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using System.Windows;

namespace TeldaFen.Layout
{
    public class CustomTableNameConverter : StringConverter
    {
        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true;
        }
        public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
        {
            return true;
        }
        public override TypeConverter.StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            List<string> collection = new List<string>();

            try
            {
                List<TeldaFen.CustomTable> list = TeldaFen.MetaDataManager.Instance.CTM.CustomTables;

                if (list != null)
                {
                    collection = list.Select(x => x.Name).ToList();
                    collection.Sort();
                }

            }
            catch
            {
                // Any failure while reading the tables is swallowed, and the designer gets the
                // list built so far, which is empty unless the names were already gathered.
                return new TypeConverter.StandardValuesCollection(collection);
            }

            return new TypeConverter.StandardValuesCollection(collection);
        }
    }
}
