/*
 * Event data that carries one ControlItem, set by the constructor.
 */
using System;
namespace TeldaFen.Grid.Layout;

public class ControlAddedEventArgs : EventArgs
{
	public ControlItem Control;

	public ControlAddedEventArgs(ControlItem c)
	{
		this.Control = c;
	}
}
