/*
 * Holds the constants that name the custom sub-entity, give its display text and description, set
 * Opportunity as its parent, and name its record fields. The descriptor factory reads the entity
 * constants to check for the entity and to create it.
 */
using System;
using Act.Framework.CustomEntities;

namespace Norreren.SalesCloser.CustomEntity {
    public abstract class CustomSubEntityDefinition {

        /// <summary>
        /// The factory both looks up and creates the entity by this name, so the two always agree.
        /// </summary>
        public const String ENTITY_NAME = "NORRERENSALESCLOSER";
        public const String ENTITY_DISPLAY_NAME = "SalesCloser";
        public const String ENTITY_DESCRPTION = "SalesCloser add-on";
        public const ParentEntity PARENT_ENTITY = ParentEntity.Opportunity;


        #region CustomEntity Fields
        public const String STEP_ID = "STEP_ID";
        public const String STEP_TITLE = "STEP_TITLE";
        public const String STEP_DESCRIPTION = "STEP_DESCRIPTION";
        public const String STEP_REQUIRED = "IS_STEP_REQUIRED";
        public const String STEP_COMPLETED = "IS_STEP_COMPLETED";
        public const String STEP_TIPS = "TIPS";
        public const String STEP_ASSETS = "ASSETS";
        public const String STEP_ORDER_NUMBER = "STEP_ORDER_NUMBER";
        public const String EDIT_DATE = "EDIT_DATE";
        #endregion

    }
}
