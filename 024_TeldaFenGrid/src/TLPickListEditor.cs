/*
 * A pick-list editor that adds a settable Control, which is null until assigned.
 */
#region Using Directives

using System.Windows.Forms;

using Act.UI.PickList;

#endregion

namespace TeldaFen.Grid
{
	public class TLPickListEditor : PickListEditor
	{
		public Control Editor { get; set; } = null;
	}
}
