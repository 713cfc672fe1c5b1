/*
 * DevExpress form holding an Act framework reference, assigned from outside through its internal
 * field.
 */
using System.ComponentModel;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.ReferenceEntities;
using Act.UI;
using Act.UI.PickList;
using DevExpress.XtraEditors;

namespace TeldaFen.Grid.Forms
{
	public class EntityLinkForm : XtraForm
	{
		#region Fields

		internal ActFramework _actFwk;

		#endregion Fields
	}
}
