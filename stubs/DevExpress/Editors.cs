// Stands in for DevExpress.XtraEditors, DevExpress.Utils, DevExpress.XtraPrinting/Export options and
// DevExpress.XtraSplashScreen as 024 calls them: plain WinForms forms, buttons, cell editors' settings, export options
// and a wait overlay (a half-transparent panel over the control).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraEditors
{
    public enum ImageLocation { Default, TopCenter, TopLeft, TopRight, MiddleCenter, MiddleLeft, MiddleRight, BottomCenter, BottomLeft, BottomRight }

    public partial class FormIconOptions
    {
        private readonly Form _form;
        internal FormIconOptions(Form form) { _form = form; }
        public Icon Icon { get => _form.Icon; set { if (value != null) _form.Icon = value; } }
        public Image Image { get; set; }
    }

    public partial class XtraForm : Form
    {
        public XtraForm() { IconOptions = new FormIconOptions(this); }
        public FormIconOptions IconOptions { get; }
    }

    public partial class SimpleButtonImageOptions
    {
        private readonly Button _button;
        internal SimpleButtonImageOptions(Button button) { _button = button; }
        public Image Image { get => _button.Image; set => _button.Image = value; }
        public ImageLocation Location { get; set; }
    }

    public partial class SimpleButton : Button
    {
        public SimpleButton() { ImageOptions = new SimpleButtonImageOptions(this); }
        public SimpleButtonImageOptions ImageOptions { get; }
    }
}

namespace DevExpress.XtraEditors.Mask
{
    public enum MaskType { None, DateTime, DateTimeAdvancingCaret, Numeric, RegEx, Regular, Simple, Custom }

    public partial class MaskProperties
    {
        public MaskType MaskType { get; set; }
        public string EditMask { get; set; } = "";
        public bool UseMaskAsDisplayFormat { get; set; }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItem : Component
    {
        public bool ReadOnly { get; set; }
        public bool AutoHeight { get; set; } = true;
        public string Name { get; set; }
    }

    public partial class RepositoryItemTextEdit : RepositoryItem
    {
        public Mask.MaskProperties Mask { get; } = new Mask.MaskProperties();
    }

    public partial class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public bool WordWrap { get; set; } = true;
        public int LinesCount { get; set; }
    }

    public partial class RepositoryItemCheckEdit : RepositoryItem
    {
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
    }
}

namespace DevExpress.Utils
{
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum Trimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum HorzAlignment { Default, Near, Center, Far }

    public partial class AppearanceOptions { public bool UseTextOptions { get; set; } public bool UseFont { get; set; } }

    public partial class TextOptions
    {
        public WordWrap WordWrap { get; set; }
        public Trimming Trimming { get; set; }
        public HorzAlignment HAlignment { get; set; }
    }

    public partial class AppearanceObject
    {
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        public Font Font { get; set; }
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
    }

    public partial class OptionsColumnLayout { public bool StoreAllOptions { get; set; } public bool StoreAppearance { get; set; } }

    public partial class OptionsLayoutGrid
    {
        public OptionsColumnLayout Columns { get; } = new OptionsColumnLayout();
        public bool StoreDataSettings { get; set; }
        public bool StoreAppearance { get; set; }
        public bool StoreAllOptions { get; set; }
    }
}

namespace DevExpress.Export
{
    public enum ExportType { Default, DataAware, WYSIWYG }
}

namespace DevExpress.XtraPrinting
{
    public enum TextExportMode { Value, Text }

    public partial class ExportOptionsBase { }

    public partial class XlExportOptionsBase : ExportOptionsBase
    {
        public TextExportMode TextExportMode { get; set; }
        public string SheetName { get; set; }
    }

    public partial class XlsxExportOptions : XlExportOptionsBase { }

    public partial class XlsxExportOptionsEx : XlsxExportOptions
    {
        public DevExpress.Export.ExportType ExportType { get; set; }
    }

    public partial class TextExportOptionsBase : ExportOptionsBase
    {
        public TextExportMode TextExportMode { get; set; }
        public string Separator { get; set; } = ",";
    }

    public partial class CsvExportOptions : TextExportOptionsBase { }

    public partial class CsvExportOptionsEx : CsvExportOptions
    {
        public DevExpress.Export.ExportType ExportType { get; set; }
    }
}

namespace DevExpress.XtraSplashScreen
{
    public enum WaitAnimationType { Image, Ring, Line, Bar }

    public interface IOverlaySplashScreenHandle { void Close(); }

    public partial class OverlayWindowOptions
    {
        public OverlayWindowOptions(bool? fadeIn = null, bool? fadeOut = null, Color? backColor = null, Color? foreColor = null,
            double? opacity = null, Image image = null, object customPainter = null, string text = null, Font font = null,
            int? startupDelay = null, object imageSize = null, WaitAnimationType? animationType = null, object skinName = null,
            bool? useDirectX = null, bool? disableInput = null, bool? trackOwnerBounds = null)
        {
            BackColor = backColor ?? Color.White;
            Opacity = opacity ?? 0.7;
            Text = text;
            DisableInput = disableInput ?? true;
        }

        public Color BackColor { get; }
        public double Opacity { get; }
        public string Text { get; }
        public bool DisableInput { get; }
    }

    public static partial class SplashScreenManager
    {
        private sealed class Overlay : IOverlaySplashScreenHandle
        {
            internal Panel Panel;
            public void Close() { Panel.Parent?.Controls.Remove(Panel); Panel.Dispose(); }
        }

        /// <summary>Covers the control with a panel until the handle is closed.</summary>
        public static IOverlaySplashScreenHandle ShowOverlayForm(Control owner, OverlayWindowOptions options)
        {
            var panel = new Panel { Dock = DockStyle.Fill, BackColor = options.BackColor, Cursor = Cursors.WaitCursor };
            owner.Controls.Add(panel);
            panel.BringToFront();
            return new Overlay { Panel = panel };
        }

        public static void CloseOverlayForm(IOverlaySplashScreenHandle handle) => handle?.Close();
    }
}
