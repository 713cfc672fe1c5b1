/*
 * Creates the custom sub-entity under its parent once, and only if it is absent and the user may
 * define fields on a database that is not a subscriber. Creation runs with the database locked,
 * and a finally block unlocks it whether creation succeeds or throws. Subclasses supply the fields
 * through CreateFields, which is called with the new descriptor while the lock is still held.
 * Failures are reported in a message box, in debug output and, when the switch allows it, in the
 * trace.
 */
using System;
using System.Diagnostics;
using System.Reflection;

using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Features;

using System.Windows.Forms;

namespace Norreren.SalesCloser.CustomEntity {

    public abstract class CustomSubEntityDescriptorFactory {
        private readonly ActFramework framework;

        public CustomSubEntityDescriptorFactory(ActFramework framework) {
            this.framework = framework;
        }

        protected ActFramework Framework {
            get { return this.framework; }
        }

        /// <summary>
        /// Locks down access to the database.
        /// </summary>
        private void InitCreateTransaction() {
            // Lock the database down, so that only this thread has access to it
            this.framework.Database.LockDatabase(DatabaseLockReason.SynchronousOperation);
        }
        /// <summary>
        /// Puts the framework back into a normal state.
        /// </summary>
        private void EndCreateTransaction() {
            // Unlock the database, so its available again.
            this.framework.Database.UnlockDatabase();
        }

        /// <summary>
        /// Called only with a non-null descriptor and inside the try, so any exception it throws is
        /// reported like a creation failure.
        /// </summary>
        public abstract void CreateFields(CustomEntityDescriptor descriptor);

        public virtual void CreateCustomSubEntity() {
            // When a descriptor with this name already exists, the method does nothing, so calling
            // it again does not recreate the entity.
            if (framework.CustomEntities.GetCustomEntityDescriptor(CustomSubEntityDefinition.ENTITY_NAME) == null) {
                // When the feature is not allowed or the database is a subscriber, the method
                // returns without creating anything or showing a message.
                if (framework.Features.IsAllowed(FeatureManager.Database_DefineFields) && !framework.ActDatabase.IsSubscriber) {
                    try {
                        this.InitCreateTransaction();
                        CustomEntityDescriptor customEntity = this.framework.CustomEntities.CreateCustomSubEntity(
                            CustomSubEntityDefinition.ENTITY_NAME,
                            CustomSubEntityDefinition.ENTITY_DISPLAY_NAME,
                            CustomSubEntityDefinition.PARENT_ENTITY,
                            false,
                            CustomSubEntityDefinition.ENTITY_DESCRPTION
                            );
                        if (customEntity != null) {
                            CreateFields(customEntity);
                        }
                    } catch (Exception e) {
                        Debug.WriteLine("CreateCustomSubEntity error: " + e.Message);
                        MessageBox.Show("Error creating custom subentities. " + CustomSubEntityDefinition.ENTITY_DISPLAY_NAME + " tables were not created and " + CustomSubEntityDefinition.ENTITY_DISPLAY_NAME + " will not work. Error is: " + e.Message, CustomSubEntityDefinition.ENTITY_DISPLAY_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        // The trace write depends on this assembly's switch, but the message box
                        // and debug line above are always shown.
                        var ts = new Act.Shared.Diagnostics.TraceSwitch(Assembly.GetExecutingAssembly());
                        if (ts.TraceError) {
                            Act.Shared.Diagnostics.Trace.WriteLine(e.ToString(), ts.Category, System.Diagnostics.TraceLevel.Error);
                        }
                    } finally {
                        // Unlocks on every exit from the try, including after a caught exception.
                        this.EndCreateTransaction();
                    }
                }
            }
        }
    }

}
