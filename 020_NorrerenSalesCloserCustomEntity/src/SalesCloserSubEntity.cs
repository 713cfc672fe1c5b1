using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Database;

namespace Norreren.SalesCloser.CustomEntity {
    /// <summary>
    /// One record of the SalesCloser table: a step of an opportunity's stage, attached to the
    /// opportunity.
    /// </summary>
    public class SalesCloserSubEntity : CustomSubEntity {
        public SalesCloserSubEntity() {
        }
    }

    /// <summary>
    /// Builds the SalesCloser table's fields (see CustomSubEntityDefinition).
    /// </summary>
    public class SalesCloserDescriptorFactory : CustomSubEntityDescriptorFactory {
        public SalesCloserDescriptorFactory(ActFramework framework)
            : base(framework) {
        }

        public override void CreateFields(CustomEntityDescriptor descriptor) {
            CreateField(descriptor, CustomSubEntityDefinition.STEP_ID, FieldDataType.Character, null);
            CreateField(descriptor, CustomSubEntityDefinition.STEP_TITLE, FieldDataType.Character, null);
            CreateField(descriptor, CustomSubEntityDefinition.STEP_DESCRIPTION, FieldDataType.Memo, null);
            CreateField(descriptor, CustomSubEntityDefinition.STEP_REQUIRED, FieldDataType.YesNo, false);
            CreateField(descriptor, CustomSubEntityDefinition.STEP_COMPLETED, FieldDataType.YesNo, false);
            CreateField(descriptor, CustomSubEntityDefinition.STEP_TIPS, FieldDataType.Memo, null);
            CreateField(descriptor, CustomSubEntityDefinition.STEP_ASSETS, FieldDataType.Memo, null);
            CreateField(descriptor, CustomSubEntityDefinition.STEP_ORDER_NUMBER, FieldDataType.Number, null);
            CreateField(descriptor, CustomSubEntityDefinition.EDIT_DATE, FieldDataType.DateTime, null);
        }

        /// <summary>
        /// A yes/no field starts as No, so a step reads "not completed" until it is ticked.
        /// </summary>
        private void CreateField(CustomEntityDescriptor descriptor, string name, FieldDataType type, object defaultValue) {
            FieldDescriptor field = new FieldDescriptor(name, name, descriptor, type);
            Framework.Fields.Save(field);
            if (defaultValue != null)
                field.DefaultValue = defaultValue;
        }
    }
}
