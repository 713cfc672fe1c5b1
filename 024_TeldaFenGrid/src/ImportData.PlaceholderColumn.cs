/*
 * Supplies a read-only grid column headed "[...]" whose cells always read as an empty string for
 * any row object; reset and set requests are accepted and ignored.
 */
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;
using DevExpress.XtraEditors;
using Infragistics.Win.UltraWinGrid;
using TeldaFen.Tabs.Efs;
using System;
using System.ComponentModel;
using System.Data.SqlClient;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
namespace TeldaFen.Grid
{
   public partial class ImportData : BaseDialog
   {
      /// <summary>
      /// Read-only PropertyDescriptor with a fixed display name and an empty value
      /// </summary>
      private partial class PlaceholderColumnDescriptor : System.ComponentModel.PropertyDescriptor
      {
         public override bool CanResetValue(object component) => false;
         public override Type ComponentType => typeof(object);
         public override string DisplayName => "[...]";
         /// <summary>
         /// Every component yields the same empty string, so the column never shows data and needs
         /// no knowledge of the row type.
         /// </summary>
         public override object GetValue(object component) => "";
         public override bool IsReadOnly => true;
         public override Type PropertyType => typeof(object);
         public override void ResetValue(object component)
         {
         }
         /// <summary>
         /// Writes are discarded, which matches IsReadOnly returning true.
         /// </summary>
         public override void SetValue(object component, object value)
         {
         }
         public override bool ShouldSerializeValue(object component) => false;
         /// <summary>
         /// Lists that show the descriptor through ToString display the "[...]" caption rather than
         /// the type name.
         /// </summary>
         public override string ToString()
         {
            return this.DisplayName;
         }
      }
   }
}
