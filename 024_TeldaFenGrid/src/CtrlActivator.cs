/*
 * Turns a click on one control into a click event for a second control, but only when the pointer
 * lies inside the second control's bounds. The mouse-move handler stores the last pointer
 * position, and the click handler tests that position against the target's Bounds. Subscribers to
 * both events get the target as sender. Dispose unhooks both handlers from the activating control.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace TeldaFen.Grid
{
	#region Class CtrlActivator
	/// <summary>
	/// Raises a click event when the activating control is clicked
	/// at a point that lies within the bounds of the target control.
	/// </summary>
	public partial class CtrlActivator : IDisposable
	{
		private Control _ctrlActivator;
		private Control _ctrlTarget;
		/// <summary>
		/// Last pointer position over the activator, in its client coordinates. It starts at (-1,
		/// -1), so a click before any mouse move matches only a target whose bounds reach negative
		/// coordinates.
		/// </summary>
		private Point _cursorLoc;
		private bool _bDisposed = false;
		private ClickEventHandler _clickEvent;
		private MouseMoveEventHandler _mouseMoveEvent;

		#region Constructor
		/// <summary>
		/// Creates a new instance of the CtrlActivator class.
		/// </summary>
		/// <param name="ctrlActivator">The panel that activates the Control, like for example a Panel.</param>
		/// <param name="ctrlTarget">The control that is going to be activated</param>
		public CtrlActivator(Control ctrlActivator, Control ctrlTarget)
		{
			// Only the activator is required. A null target is accepted, and then every click is
			// ignored.
			if ( ctrlActivator == null )
				throw new NullReferenceException();

			_ctrlActivator = ctrlActivator;
			
			if ( ctrlTarget != null )
				_ctrlTarget = ctrlTarget;

			_ctrlActivator.Click += new EventHandler(ActivateControl);
			_ctrlActivator.MouseMove +=new MouseEventHandler(ctrlActivator_MouseMove);

			_cursorLoc = new Point(-1, -1);
		}
		#endregion


		#region Methods

		#region Dispose
		/// <summary>
		/// Dispose the ControlActivator instance.
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Dispose The ControlActivator.
		/// </summary>
		protected virtual void Dispose(bool bDisposing)
		{
			// This guard turns a second Dispose into a no-op. Without it, the unsubscribe below
			// would dereference the already nulled _ctrlActivator.
			if ( _bDisposed )
				return;

			if ( bDisposing )
			{
				_ctrlTarget = null;
				// Removing a freshly created delegate works because delegates compare equal when
				// they wrap the same method on the same instance.
				_ctrlActivator.Click -= new EventHandler(ActivateControl);
				_ctrlActivator.MouseMove -= new MouseEventHandler(ctrlActivator_MouseMove);
				_ctrlActivator	= null;
			}

			_bDisposed = true;
		}
		#endregion


		#region ActivateControl
		/// <summary>
		/// Activates the control
		/// </summary>
		private void ActivateControl(object sender, EventArgs ev)
		{
			if ( _ctrlTarget == null ) 
				return;

			if ( _clickEvent != null )
			{
				// Bounds are relative to the target's parent, while _cursorLoc is in activator
				// client coordinates. The two line up when the target sits directly inside the
				// activator. For example, Bounds (10,10,50,20) contain a click at (30,15) but not
				// one at (70,15).
				Rectangle rect = _ctrlTarget.Bounds;

				if ( rect.Contains(_cursorLoc) )
				{
					// Subscribers receive the target as sender, not the activator.
					_clickEvent(_ctrlTarget, ev);
                }
			}
		}
		#endregion


		#region ctrlActivator_MouseMove
		/// <summary>
		/// Records the mouse cursor position.
		/// </summary>
		private void ctrlActivator_MouseMove(object sender, MouseEventArgs e)
		{
			_cursorLoc.X = e.X;
			_cursorLoc.Y = e.Y;

			// Forwarded on every move, with the target, possibly null, as sender.
			if ( _mouseMoveEvent != null )
				_mouseMoveEvent(_ctrlTarget, e);
		}
		#endregion
		#endregion


		#region Events
		public event CtrlActivator.ClickEventHandler Click
		{
			add
			{
				ClickEventHandler oldEventHandler;
				ClickEventHandler newEventHandler;

				// Lock-free add: combine with the current list and publish only if no other thread
				// replaced _clickEvent in the meantime. Otherwise, retry with the fresh value.
				do
				{
					oldEventHandler =	_clickEvent;
					newEventHandler =	(ClickEventHandler)ClickEventHandler.Combine(oldEventHandler, value);
				}while(System.Threading.Interlocked.CompareExchange(ref _clickEvent, newEventHandler, oldEventHandler) != oldEventHandler);
			}

			remove
			{
				ClickEventHandler oldEventHandler;
				ClickEventHandler newEventHandler;

				do
				{
					oldEventHandler =	_clickEvent;
					newEventHandler =	(ClickEventHandler)ClickEventHandler.Remove(oldEventHandler, value);
				}while(System.Threading.Interlocked.CompareExchange(ref _clickEvent, newEventHandler, oldEventHandler) != oldEventHandler);
			}
		}

		/// <summary>
		/// Uses the same compare-and-swap retry loop as Click, applied to the mouse-move
		/// subscribers.
		/// </summary>
		public event CtrlActivator.MouseMoveEventHandler MouseMove
		{
			add
			{
				MouseMoveEventHandler oldEventHandler;
				MouseMoveEventHandler newEventHandler;

				do
				{
					oldEventHandler =	_mouseMoveEvent;
					newEventHandler =	(MouseMoveEventHandler)MouseMoveEventHandler.Combine(oldEventHandler, value);
				}while(System.Threading.Interlocked.CompareExchange(ref _mouseMoveEvent, newEventHandler, oldEventHandler) != oldEventHandler);
			}

			remove
			{
				MouseMoveEventHandler oldEventHandler;
				MouseMoveEventHandler newEventHandler;

				do
				{
					oldEventHandler =	_mouseMoveEvent;
					newEventHandler =	(MouseMoveEventHandler)MouseMoveEventHandler.Remove(oldEventHandler, value);
				}while(System.Threading.Interlocked.CompareExchange(ref _mouseMoveEvent, newEventHandler, oldEventHandler) != oldEventHandler);
			}
		}
		#endregion
	}
	#endregion

}
