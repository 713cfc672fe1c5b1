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
                return kvu;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldDown_Click;
                if (kvu != null)
                {
                    kvu.Click -= handler;
                }
                kvu = value;
                if (kvu != null)
                {
                    kvu.Click += handler;
                }
            }
        }

        internal Button btnFieldUp
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kvv;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldUp_Click;
                if (kvv != null)
                {
                    kvv.Click -= handler;
                }
                kvv = value;
                if (kvv != null)
                {
                    kvv.Click += handler;
                }
            }
        }

        internal Button btnFieldRight
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kvw;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldRight_Click;
                if (kvw != null)
                {
                    kvw.Click -= handler;
                }
                kvw = value;
                if (kvw != null)
                {
                    kvw.Click += handler;
                }
            }
        }

        internal Button btnFieldLeft
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kvx;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldLeft_Click;
                if (kvx != null)
                {
                    kvx.Click -= handler;
                }
                kvx = value;
                if (kvx != null)
                {
                    kvx.Click += handler;
                }
            }
        }

        internal Button btnRemoveField
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kvy;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnRemoveField_Click;
                if (kvy != null)
                {
                    kvy.Click -= handler;
                }
                kvy = value;
                if (kvy != null)
                {
                    kvy.Click += handler;
                }
            }
        }

        internal Button btnAddField
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kvz;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnAddField_Click;
                if (kvz != null)
                {
                    kvz.Click -= handler;
                }
                kvz = value;
                if (kvz != null)
                {
                    kvz.Click += handler;
                }
            }
        }

        internal Button btnDesignMode
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwa;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnDesignMode_Click;
                if (kwa != null)
                {
                    kwa.Click -= handler;
                }
                kwa = value;
                if (kwa != null)
                {
                    kwa.Click += handler;
                }
            }
        }

        internal Button btnFieldProperties
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwb;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnFieldProperties_Click;
                if (kwb != null)
                {
                    kwb.Click -= handler;
                }
                kwb = value;
                if (kwb != null)
                {
                    kwb.Click += handler;
                }
            }
        }

        internal PictureBox picBackgroundColor
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwc;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = picBackgroundColor_Click;
                if (kwc != null)
                {
                    kwc.Click -= handler;
                }
                kwc = value;
                if (kwc != null)
                {
                    kwc.Click += handler;
                }
            }
        }

        internal GroupBox gbBackgroundColor
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwd;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = picBackgroundColor_Click;
                if (kwd != null)
                {
                    kwd.Click -= handler;
                }
                kwd = value;
                if (kwd != null)
                {
                    kwd.Click += handler;
                }
            }
        }

        internal Button btnAddImage
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwf;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnAddImage_Click;
                if (kwf != null)
                {
                    kwf.Click -= handler;
                }
                kwf = value;
                if (kwf != null)
                {
                    kwf.Click += handler;
                }
            }
        }

        public TableLayoutPanel Table
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwg;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                DragEventHandler enterHandler = Table_DragEnter;
                DragEventHandler dropHandler = Table_DragDrop;
                if (kwg != null)
                {
                    kwg.DragEnter -= enterHandler;
                    kwg.DragDrop -= dropHandler;
                }
                kwg = value;
                if (kwg != null)
                {
                    kwg.DragEnter += enterHandler;
                    kwg.DragDrop += dropHandler;
                }
            }
        }

        internal LinkLabel lnkSaveMetadata
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwh;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                LinkLabelLinkClickedEventHandler handler = lnkSaveMetadata_LinkClicked;
                if (kwh != null)
                {
                    kwh.LinkClicked -= handler;
                }
                kwh = value;
                if (kwh != null)
                {
                    kwh.LinkClicked += handler;
                }
            }
        }

        internal Button btnEditScript
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwi;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnEditScript_Click;
                if (kwi != null)
                {
                    kwi.Click -= handler;
                }
                kwi = value;
                if (kwi != null)
                {
                    kwi.Click += handler;
                }
            }
        }

        internal CheckBox chkGridlines
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwj;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = chkGridlines_CheckedChanged;
                if (kwj != null)
                {
                    kwj.CheckedChanged -= handler;
                }
                kwj = value;
                if (kwj != null)
                {
                    kwj.CheckedChanged += handler;
                }
            }
        }

        internal Button btnHelp
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwk;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnHelp_Click;
                if (kwk != null)
                {
                    kwk.Click -= handler;
                }
                kwk = value;
                if (kwk != null)
                {
                    kwk.Click += handler;
                }
            }
        }

        internal Button btnAddText
        {
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            get
            {
                return kwl;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
                EventHandler handler = btnAddText_Click;
                if (kwl != null)
                {
                    kwl.Click -= handler;
                }
                kwl = value;
                if (kwl != null)
                {
                    kwl.Click += handler;
                }
            }
        }
    }
}
