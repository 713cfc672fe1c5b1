/*
 * Static helpers on the QuickView dialog, each taking an untyped target, casting it to a concrete
 * grid override, grid layout, control, form, binding source or init interface, and doing exactly
 * one property assignment, event attach or detach, or collection call. Because targets and most
 * values arrive as object, the cast is the only type check, and a mismatched argument throws
 * InvalidCastException. The Add and Remove handler pairs work on the same grid events, so a
 * handler is detached only when an equal delegate is passed to the Remove helper.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;


namespace TeldaFen.Grid
{
    public partial class QuickView : BaseDialog
    {
        /// <summary>
        /// The value cast to AppearanceBase accepts null as well as any AppearanceBase, so null is
        /// assigned through unchanged; any other type throws before the assignment.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetGroupByRowAppearance(object target, object value)
        {
            ((UltraGridOverride)target).GroupByRowAppearance = (AppearanceBase)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetHeaderAppearance(object target, object value)
        {
            ((UltraGridOverride)target).HeaderAppearance = (AppearanceBase)value;
        }

        /// <summary>
        /// The enum value arrives already typed, so only the target needs a cast here; the same
        /// holds for the other enum, bool, int, Size and SizeF setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetHeaderClickAction(object target, HeaderClickAction value)
        {
            ((UltraGridOverride)target).HeaderClickAction = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRowAppearance(object target, object value)
        {
            ((UltraGridOverride)target).RowAppearance = (AppearanceBase)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRowSelectors(object target, DefaultableBoolean value)
        {
            ((UltraGridOverride)target).RowSelectors = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSelectTypeCell(object target, SelectType value)
        {
            ((UltraGridOverride)target).SelectTypeCell = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSelectTypeCol(object target, SelectType value)
        {
            ((UltraGridOverride)target).SelectTypeCol = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSelectTypeRow(object target, SelectType value)
        {
            ((UltraGridOverride)target).SelectTypeRow = value;
        }

        /// <summary>
        /// Reads the current system palette on each call, so the color follows the user's Windows
        /// settings rather than a fixed value.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color GetControlLightColor()
        {
            return SystemColors.ControlLight;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTemplateAddRowAppearance(object target, object value)
        {
            ((UltraGridOverride)target).TemplateAddRowAppearance = (AppearanceBase)value;
        }

        /// <summary>
        /// Unlike the appearance and selection setters, which expect an UltraGridOverride, this one
        /// and SetScrollStyle expect the UltraGridLayout itself.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetScrollBounds(object target, ScrollBounds value)
        {
            ((UltraGridLayout)target).ScrollBounds = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetScrollStyle(object target, ScrollStyle value)
        {
            ((UltraGridLayout)target).ScrollStyle = value;
        }

        /// <summary>
        /// Docked siblings are laid out by their order in the parent's Controls collection, so the
        /// visible result also depends on SetChildIndex.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDock(object target, DockStyle value)
        {
            ((System.Windows.Forms.Control)target).Dock = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabIndex(object target, int value)
        {
            ((System.Windows.Forms.Control)target).TabIndex = value;
        }

        /// <summary>
        /// A non-string, non-null value throws at the string cast; null passes the cast and is
        /// assigned.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetText(object target, object value)
        {
            ((System.Windows.Forms.Control)target).Text = (string)value;
        }

        /// <summary>
        /// The handler must be a CancelEventHandler; a delegate of another type throws at the cast
        /// and the grid is left without it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddSelectionDragHandler(object target, object handler)
        {
            ((UltraGrid)target).SelectionDrag += (CancelEventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddDoubleClickCellHandler(object target, object handler)
        {
            ((UltraGrid)target).DoubleClickCell += (DoubleClickCellEventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddDoubleClickHeaderHandler(object target, object handler)
        {
            ((UltraGrid)target).DoubleClickHeader += (DoubleClickHeaderEventHandler)handler;
        }

        /// <summary>
        /// Turns a RuntimeTypeHandle, such as one taken from a typeof expression, into its Type
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Type GetTypeFromHandle(RuntimeTypeHandle handle)
        {
            return Type.GetTypeFromHandle(handle);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetBindingDataSource(object target, object value)
        {
            ((BindingSource)target).DataSource = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAllowDrop(object target, bool value)
        {
            ((System.Windows.Forms.Control)target).AllowDrop = value;
        }

        /// <summary>
        /// These are the dimensions the layout was designed against, which WinForms compares with
        /// the current ones to scale child controls.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAutoScaleDimensions(object target, SizeF value)
        {
            ((ContainerControl)target).AutoScaleDimensions = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetBackgroundImageLayout(object target, ImageLayout value)
        {
            ((System.Windows.Forms.Control)target).BackgroundImageLayout = value;
        }

        /// <summary>
        /// ClientSize excludes the border and title bar, so the outer form ends up larger than this
        /// value.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetClientSize(object target, Size value)
        {
            ((Form)target).ClientSize = value;
        }

        /// <summary>
        /// Returns the ControlCollection typed as object so it can be handed to AddControl and
        /// SetChildIndex, which cast it back.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControls(object target)
        {
            return ((System.Windows.Forms.Control)target).Controls;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddControl(object collection, object control)
        {
            ((System.Windows.Forms.Control.ControlCollection)collection).Add((System.Windows.Forms.Control)control);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetName(object target, object value)
        {
            ((System.Windows.Forms.Control)target).Name = (string)value;
        }

        /// <summary>
        /// StartPosition is only applied when the form is first shown, so it has no effect once the
        /// form is visible.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetStartPosition(object target, FormStartPosition value)
        {
            ((Form)target).StartPosition = value;
        }

        /// <summary>
        /// The target must be a BaseDialog, not just any Form, because Title is declared on
        /// BaseDialog.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTitle(object target, object value)
        {
            ((BaseDialog)target).Title = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddClosedHandler(object target, object handler)
        {
            ((Form)target).Closed += (EventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddLoadHandler(object target, object handler)
        {
            ((Form)target).Load += (EventHandler)handler;
        }

        /// <summary>
        /// Index 0 is the top of the z-order; moving a control also shifts the indexes of the
        /// others in the same collection.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetChildIndex(object collection, object control, int index)
        {
            ((System.Windows.Forms.Control.ControlCollection)collection).SetChildIndex((System.Windows.Forms.Control)control, index);
        }

        /// <summary>
        /// Ends the initialization batch on an ISupportInitialize component so it can apply the
        /// properties set while it was in that state.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void EndInit(object target)
        {
            ((ISupportInitialize)target).EndInit();
        }

        /// <summary>
        /// The target must be a DevExpress XtraForm; passing true makes the form perform any layout
        /// that was held back while layout was suspended.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ResumeFormLayout(object target, bool performLayout)
        {
            ((DevExpress.XtraEditors.XtraForm)target).ResumeLayout(performLayout);
        }

        /// <summary>
        /// Delegates compare equal when they have the same target and method, so a newly created
        /// delegate for the same handler method detaches the one added earlier.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RemoveDoubleClickCellHandler(object target, object handler)
        {
            ((UltraGrid)target).DoubleClickCell -= (DoubleClickCellEventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RemoveDoubleClickHeaderHandler(object target, object handler)
        {
            ((UltraGrid)target).DoubleClickHeader -= (DoubleClickHeaderEventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RemoveSelectionDragHandler(object target, object handler)
        {
            ((UltraGrid)target).SelectionDrag -= (CancelEventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InitializeRuntime()
        {
            l.ce.kLjw4iIsCLsZtxc4lksN0j();
        }
    }
}
