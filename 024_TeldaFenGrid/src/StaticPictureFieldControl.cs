using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace TeldaFen.Grid
    {
    /// <summary>
    /// A control for displaying a static picture.
    /// </summary>
    /// <remarks>
    /// This control allows the designer to resize the picture.  It doesn't, however, service any "SetField" messages because a static picture 
    /// isn't a field.  A field is supposed to have something to do with dynamic data.
    /// </remarks>
    public partial class StaticPictureFieldControl: BaseFieldControl
        {
        #region Interface

        #region Methods

        /// <summary>
        /// Clean up our subscriptions.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void CleanUp()
            {
            // Let the base clean up first.
            base.CleanUp();

            // Stop listening for click events.
            CtrlActivator.Click -= CtrlActivator_Click;

            // Stop listening for mouse-over events.
            CtrlActivator.MouseMove -= CtrlActivator_MouseMove;
            }

        /// <summary>
        /// CleanUp unsubscribes this handler; the original sender is passed on unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CtrlActivator_Click( object sender, EventArgs e )
            {
            // The base class will know how to raise an event to tell the designer that this control was clicked.
            OnClicked( sender, e );
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CtrlActivator_MouseMove( object sender, MouseEventArgs e )
            {
            // The base class will know how to raise an event to tell the designer when we're highlighting this control.
            OnMouseMoved( sender, e );
            }
        #endregion

        #region Properties

        /// <summary>
        /// Gets/sets the image to display.
        /// </summary>
        public Image Image
            {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return picPicture.Image; }
            // The picture box auto-sizes to its image, so a new image can change its size and
            // raise Resize, which tells the designer through picPicture_Resize.
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { picPicture.Image = value; }
            }

        /// <summary>
        /// Gets the input control that the input accessory will use for size and name properties.
        /// </summary>
        public override Control InputControl
            {
            // Size and name edits act on the picture box, not on this wrapper control.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return picPicture; }
            }

        /// <summary>
        /// Gets the total width of the field.
        /// </summary>
        public override int TotalWidth
            {
            // Only the picture box counts toward the field's size; any extra space in this control
            // is ignored.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return picPicture.Width; }
            }

        /// <summary>
        /// Gets the total height of the field.
        /// </summary>
        public override int TotalHeight
            {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return picPicture.Height; }
            }

        /// <summary>
        /// Gets/sets the field background color.
        /// </summary>
        public override Color FieldBackColor
            {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
                {
                // Unlike the setter, this reads picPicture without a null check, so the picture
                // box must exist before the colour is read.
                return picPicture.BackColor;
                }
            // This tolerates a null picture box, so setting the colour before the box exists does
            // nothing.
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
                {
                // Set the color of the picture box.
                if( picPicture != null )
                    picPicture.BackColor = value;
                }
            }
        #endregion
        #endregion
        }
    }
