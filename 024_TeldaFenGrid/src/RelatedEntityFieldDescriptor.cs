/*
 * Exposes one field of a parent record as a column of a custom sub-entity, reaching that parent
 * through a Relationship. Setting Field rewrites the base descriptor's private name data by
 * reflection, so Relationship should be assigned first to get the prefixed name. Both GetValue and
 * SetValue resolve the parent again for each component. SetValue also caches that parent in
 * ParentRecord.
 */
using System;
using System.ComponentModel;
using Act.Framework.MutableEntities;
using Act.Framework.MutableTables;

namespace TeldaFen.Grid
{
   public partial class RelatedEntityFieldDescriptor : PropertyDescriptor
   {
      private FieldClass field;
      private MutableEntity parentRecord;

      public FieldClass Field
      {
         get
         {
            return field;
         }
         set
         {
            field = value;
            // With no Relationship the plain field name is used; otherwise the relationship name
            // is prepended, e.g. "Company" and "Phone" give "Company.Phone".
            string name = Relationship == null ? value.Name : Relationship.RelationshipName + "." + value.Name;
            string displayName = Relationship == null ? value.DisplayName : Relationship.RelationshipName + "." + value.DisplayName;
            // For an instance of exactly this class, two BaseType steps reach MemberDescriptor,
            // which holds the private name, displayName and nameHashCode fields written here.
            GetType().BaseType.BaseType.GetField("name", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.IgnoreCase).SetValue(this, displayName);
            GetType().BaseType.BaseType.GetField("displayName", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.IgnoreCase).SetValue(this, displayName);
            GetType().BaseType.BaseType.GetField("nameHashCode", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.IgnoreCase).SetValue(this, name.GetHashCode());
         }
      }
      public Relationship Relationship { get; set; }
      public Act.Framework.MutableEntities.MutableEntity ParentRecord { get { return parentRecord; } }
      #region Overrides
      public override bool CanResetValue(object component) => false;
      public override Type ComponentType => typeof(MutableEntity);
      /// <summary>
      /// The DisplayName override returns the unprefixed field caption, or empty when Field is
      /// unset, so it supersedes the prefixed displayName stored above.
      /// </summary>
      public override string DisplayName
      {
         get
         {
            if (Field != null)
            {
               return Field.DisplayName;
            }
            else
            {
               return "";
            }
         }
      }
      public override object GetValue(object component)
      {
         // When the relationship finds no parent, the cell reads as null instead of failing.
         var parentRecord = Relationship.GetParentRecord((Act.Framework.CustomEntities.CustomSubEntity)component);
         if (parentRecord != null)
         {
            return Field.GetValue(parentRecord);
         }
         else
         {
            return null;
         }
      }
      public override bool IsReadOnly => false;
      public override Type PropertyType => typeof(string);
      public override void ResetValue(object component)
      {
      }
      public override void SetValue(object component, object value)
      {
         // The resolved parent is kept so callers can read ParentRecord after the write.
         parentRecord = (MutableEntity)Relationship.GetParentRecord((Act.Framework.CustomEntities.CustomSubEntity)component);
         Field.FieldDescriptor.SetValue(ParentRecord, value);
      }
      public override bool ShouldSerializeValue(object component) => false;
      public override string ToString()
      {
         // Produces text such as ParentTableName followed by ". " and the field caption.
         return Relationship.ParentTableName + ". " + this.DisplayName;
      }
      #endregion
   }
}
