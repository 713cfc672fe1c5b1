/*
 * Event data that carries one ControlItem, set by the constructor.
 */
using System;
namespace TeldaFen.Grid.Layout;

public class ControlRemovedEventArgs : EventArgs
{
	public ControlItem Control;

	public ControlRemovedEventArgs(ControlItem c)
	{
		this.Control = c;
	}
}
