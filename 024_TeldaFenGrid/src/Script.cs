/*
 * Defines the event-argument objects handed to script hooks when a form closes, when a field or
 * relationship changes, and when something loads. Close and field-change arguments come in a plain
 * and an Ultra variant of the same shape, while load has only an Ultra variant. The constructors
 * only store their arguments in public fields, which handlers may read or overwrite.
 */
using System;
using TeldaFen.Services.Grid;
using TeldaFen.Grid;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.BandedGrid;
using DevExpress.XtraGrid.Repository;
using DevExpress.XtraGrid.Views.Layout;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid.Columns;
using Act.Shared.Windows.Forms;
using Act.Shared.Windows.Forms.DataAccess;
using Infragistics.Win.UltraWinGrid;
using C1.Win.C1FlexGrid;
using System.Runtime.CompilerServices;

namespace TeldaFen.Grid
{
	#region ScriptOnBeforeCloseEventArgs
	public class ScriptOnBeforeCloseEventArgs : EventArgs
	{
		//--- Declarations ---
		public bool Cancel;
		/// <summary>
		/// Public even though CloseReason exposes it read-only, so a handler can still replace the
		/// reason directly.
		/// </summary>
		public string _CloseReason;

		//--- Constructors ---
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ScriptOnBeforeCloseEventArgs(string closeReason, bool cancel)
		{
			_CloseReason = closeReason;
			// Cancel starts from the caller's value and stays a writable public field for
			// handlers.
			Cancel = cancel;
		}

		//--- Properties ---
		public string CloseReason { [MethodImpl(MethodImplOptions.NoInlining)] get { return _CloseReason; } }
	}
	#endregion

	#region ScriptOnFieldChangeEventArgs
	public partial class ScriptOnFieldChangeEventArgs : EventArgs
	{
		//--- Declarations ---
		public Relationship Relationship;

		//--- Constructors ---
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ScriptOnFieldChangeEventArgs(FieldClass field)
		{
			// The given field is stored as is, with no null check, and is always paired with a new
			// Relationship built from true.
			Field = field;
			Relationship = new Relationship(true);
		}

		/// <summary>
		/// Used when a relationship rather than a single field changed; Field gets a fresh
		/// FieldClass instead of staying null.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ScriptOnFieldChangeEventArgs(Relationship relationship)
		{
			Field = new FieldClass();
			Relationship = relationship;
		}
	}
	#endregion ScriptOnFieldChangeEventArgs

	#region ScriptUltraOnLoadEventArgs
	/// <summary>
	/// Carries only the IsNew flag passed at construction.
	/// </summary>
	public class ScriptUltraOnLoadEventArgs : EventArgs
	{
		//--- Declarations ---
		public bool IsNew;

		//--- Constructors ---
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ScriptUltraOnLoadEventArgs(bool isNew)
		{
			IsNew = isNew;
		}
	}
	#endregion ScriptUltraOnLoadEventArgs

	#region ScriptUltraOnBeforeCloseEventArgs
	public class ScriptUltraOnBeforeCloseEventArgs : EventArgs
	{
		//--- Declarations ---
		public bool Cancel;
		public string _CloseReason;

		//--- Constructors ---
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ScriptUltraOnBeforeCloseEventArgs(string closeReason, ref bool cancel)
		{
			// The ref parameter is read once: its value is copied into Cancel, and later writes to
			// either one are not seen by the other.
			_CloseReason = closeReason;
			Cancel = cancel;
		}

		//--- Properties ---
		public string CloseReason { [MethodImpl(MethodImplOptions.NoInlining)] get { return _CloseReason; } }
	}
	#endregion

	#region ScriptUltraOnFieldChangeEventArgs
	public partial class ScriptUltraOnFieldChangeEventArgs : EventArgs
	{
		//--- Declarations ---
		public Relationship Relationship;

		//--- Constructors ---
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ScriptUltraOnFieldChangeEventArgs(FieldClass field)
		{
			// Mirrors the plain field-change constructor: the field is kept and a new
			// Relationship(true) goes with it.
			Field = field;
			Relationship = new Relationship(true);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public ScriptUltraOnFieldChangeEventArgs(Relationship relationship)
		{
			// As in the plain variant, Field is never left null when only a relationship is
			// supplied.
			Field = new FieldClass();
			Relationship = relationship;
		}
	}
	#endregion ScriptUltraOnFieldChangeEventArgs

}
