namespace TeldaFen.Grid
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    public partial class SubEntityForm : BaseDialog
    {
        internal Button btnFieldDown
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnFieldDown;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldDown_Click;
                if (_btnFieldDown != null)
                {
                    _btnFieldDown.Click -= handler;
                }
                _btnFieldDown = value;
                if (_btnFieldDown != null)
                {
                    _btnFieldDown.Click += handler;
                }
            }
        }

        internal Button btnFieldUp
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnFieldUp;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldUp_Click;
                if (_btnFieldUp != null)
                {
                    _btnFieldUp.Click -= handler;
                }
                _btnFieldUp = value;
                if (_btnFieldUp != null)
                {
                    _btnFieldUp.Click += handler;
                }
            }
        }

        internal Button btnFieldRight
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnFieldRight;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldRight_Click;
                if (_btnFieldRight != null)
                {
                    _btnFieldRight.Click -= handler;
                }
                _btnFieldRight = value;
                if (_btnFieldRight != null)
                {
                    _btnFieldRight.Click += handler;
                }
            }
        }

        internal Button btnFieldLeft
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnFieldLeft;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldLeft_Click;
                if (_btnFieldLeft != null)
                {
                    _btnFieldLeft.Click -= handler;
                }
                _btnFieldLeft = value;
                if (_btnFieldLeft != null)
                {
                    _btnFieldLeft.Click += handler;
                }
            }
        }

        internal Button btnRemoveField
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnRemoveField;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnRemoveField_Click;
                if (_btnRemoveField != null)
                {
                    _btnRemoveField.Click -= handler;
                }
                _btnRemoveField = value;
                if (_btnRemoveField != null)
                {
                    _btnRemoveField.Click += handler;
                }
            }
        }

        internal Button btnAddField
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnAddField;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnAddField_Click;
                if (_btnAddField != null)
                {
                    _btnAddField.Click -= handler;
                }
                _btnAddField = value;
                if (_btnAddField != null)
                {
                    _btnAddField.Click += handler;
                }
            }
        }

        internal Button btnDesignMode
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnDesignMode;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnDesignMode_Click;
                if (_btnDesignMode != null)
                {
                    _btnDesignMode.Click -= handler;
                }
                _btnDesignMode = value;
                if (_btnDesignMode != null)
                {
                    _btnDesignMode.Click += handler;
                }
            }
        }

        internal Button btnFieldProperties
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnFieldProperties;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldProperties_Click;
                if (_btnFieldProperties != null)
                {
                    _btnFieldProperties.Click -= handler;
                }
                _btnFieldProperties = value;
                if (_btnFieldProperties != null)
                {
                    _btnFieldProperties.Click += handler;
                }
            }
        }

        internal PictureBox picBackgroundColor
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _picBackgroundColor;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = picBackgroundColor_Click;
                if (_picBackgroundColor != null)
                {
                    _picBackgroundColor.Click -= handler;
                }
                _picBackgroundColor = value;
                if (_picBackgroundColor != null)
                {
                    _picBackgroundColor.Click += handler;
                }
            }
        }

        internal GroupBox gbBackgroundColor
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _gbBackgroundColor;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = picBackgroundColor_Click;
                if (_gbBackgroundColor != null)
                {
                    _gbBackgroundColor.Click -= handler;
                }
                _gbBackgroundColor = value;
                if (_gbBackgroundColor != null)
                {
                    _gbBackgroundColor.Click += handler;
                }
            }
        }

        internal Button btnAddImage
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnAddImage;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnAddImage_Click;
                if (_btnAddImage != null)
                {
                    _btnAddImage.Click -= handler;
                }
                _btnAddImage = value;
                if (_btnAddImage != null)
                {
                    _btnAddImage.Click += handler;
                }
            }
        }

        public TableLayoutPanel Table
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _Table;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                DragEventHandler enterHandler = Table_DragEnter;
                DragEventHandler dropHandler = Table_DragDrop;
                if (_Table != null)
                {
                    _Table.DragEnter -= enterHandler;
                    _Table.DragDrop -= dropHandler;
                }
                _Table = value;
                if (_Table != null)
                {
                    _Table.DragEnter += enterHandler;
                    _Table.DragDrop += dropHandler;
                }
            }
        }

        internal LinkLabel lnkSaveMetadata
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _lnkSaveMetadata;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                LinkLabelLinkClickedEventHandler handler = lnkSaveMetadata_LinkClicked;
                if (_lnkSaveMetadata != null)
                {
                    _lnkSaveMetadata.LinkClicked -= handler;
                }
                _lnkSaveMetadata = value;
                if (_lnkSaveMetadata != null)
                {
                    _lnkSaveMetadata.LinkClicked += handler;
                }
            }
        }

        internal Button btnEditScript
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnEditScript;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnEditScript_Click;
                if (_btnEditScript != null)
                {
                    _btnEditScript.Click -= handler;
                }
                _btnEditScript = value;
                if (_btnEditScript != null)
                {
                    _btnEditScript.Click += handler;
                }
            }
        }

        internal CheckBox chkGridlines
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _chkGridlines;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = chkGridlines_CheckedChanged;
                if (_chkGridlines != null)
                {
                    _chkGridlines.CheckedChanged -= handler;
                }
                _chkGridlines = value;
                if (_chkGridlines != null)
                {
                    _chkGridlines.CheckedChanged += handler;
                }
            }
        }

        internal Button btnHelp
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnHelp;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnHelp_Click;
                if (_btnHelp != null)
                {
                    _btnHelp.Click -= handler;
                }
                _btnHelp = value;
                if (_btnHelp != null)
                {
                    _btnHelp.Click += handler;
                }
            }
        }

        internal Button btnAddText
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return _btnAddText;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnAddText_Click;
                if (_btnAddText != null)
                {
                    _btnAddText.Click -= handler;
                }
                _btnAddText = value;
                if (_btnAddText != null)
                {
                    _btnAddText.Click += handler;
                }
            }
        }
    }
}
