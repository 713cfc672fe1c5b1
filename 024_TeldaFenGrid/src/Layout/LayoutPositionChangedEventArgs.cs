/*
 * Event data pairing an old and a new value as objects; span setters pass boxed ints.
 */
using System;
namespace TeldaFen.Grid.Layout;

public class LayoutPositionChangedEventArgs : EventArgs
{
	public object OldValue;

	public object NewValue;

	public LayoutPositionChangedEventArgs(object oldValue, object newValue)
	{
		OldValue = oldValue;
		NewValue = newValue;
	}
}
