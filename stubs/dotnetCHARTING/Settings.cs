// Stand-in for the dotnetCHARTING.WinForms chart library: the style and settings objects that the
// callers (012 GraphControl and its designer code) set on a chart. Plain holders the Chart reads when it draws.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace dotnetCHARTING.WinForms
{
    public enum ChartType { Combo, ComboHorizontal, Pie, Pies, Donut, Donuts, Funnel, Funnels }
    public enum SeriesType { Bar, Line, Spline, Area, Marker }
    public enum Scale { Normal, Time, Logarithmic, Stacked, FullStacked, Range }
    public enum TimeInterval { Automatic, Years, Quarters, Months, Weeks, Days, Hours, Minutes, Seconds }
    public enum Orientation { Top, Bottom, Left, Right }
    public enum LegendBoxPosition { None, Top, Bottom, TopRight, BottomRight, ChartArea }
    public enum BoxCorner { Square, Cut, Round }
    public enum ShadingEffectMode { None, One, Two, Three, Four, Five }
    public enum ImageFormat { Png, Jpg, Gif, Bmp }

    public partial class Background { public Color Color { get; set; } }

    public partial class Line
    {
        public Color Color { get; set; }
        public int Length { get; set; }
        public int Width { get; set; } = 1;
    }

    public partial class Hotspot { public string ToolTip { get; set; } = ""; }
    public partial class Truncation { public int Length { get; set; } }
    public partial class Shadow { public Color Color { get; set; } }

    public partial class Label
    {
        public Color Color { get; set; } = Color.Black;
        public Font Font { get; set; }
        public string Text { get; set; } = "";
        public Hotspot Hotspot { get; set; } = new Hotspot();
        public Truncation Truncation { get; set; } = new Truncation();
    }

    public partial class SmartLabel : Label { public Line Line { get; set; } = new Line(); }

    public partial class SubValue { public Line Line { get; set; } = new Line(); }

    public partial class LegendEntry
    {
        /// <summary>Text of the entry; %name and %value are replaced by the series' name and total.</summary>
        public string Name { get; set; } = "";
        public string Value { get; set; } = "";
        public int SortOrder { get; set; }
        public bool Visible { get; set; } = true;
        public Background Background { get; set; } = new Background();
        public Line DividerLine { get; set; } = new Line();
        public Hotspot Hotspot { get; set; } = new Hotspot();
        public Label LabelStyle { get; set; } = new Label();
    }

    public partial class Box
    {
        public Background Background { get; set; } = new Background();
        public Line InteriorLine { get; set; } = new Line();
        public Line Line { get; set; } = new Line();
        public Label Label { get; set; } = new Label();
        public object Position { get; set; }
        public Shadow Shadow { get; set; } = new Shadow();
        public bool Visible { get; set; } = true;
    }

    public partial class LegendBox : Box
    {
        public BoxCorner CornerBottomRight { get; set; }
        public LegendEntry DefaultEntry { get; set; } = new LegendEntry();
        public LegendEntry HeaderEntry { get; set; } = new LegendEntry();
        public Label LabelStyle { get; set; } = new Label();
        public int Padding { get; set; }
        public new LegendBoxPosition Position { get; set; } = LegendBoxPosition.TopRight;
        public Orientation Orientation { get; set; } = Orientation.Right;
    }

    public partial class AxisTick
    {
        public Line GridLine { get; set; } = new Line();
        public Line Line { get; set; } = new Line();
    }

    public partial class TimeIntervalAdvanced
    {
        public DateTime Start { get; set; }
        public TimeSpan TimeSpan { get; set; }
    }

    public partial class ScaleRange
    {
        public object ValueLow { get; set; }
        public object ValueHigh { get; set; }
    }

    /// <summary>A line across the value axis at a value, drawn in its colour with its name.</summary>
    public partial class AxisMarker
    {
        public AxisMarker() { }
        public AxisMarker(string name, Color color, object value)
        {
            Label = new Label { Text = name };
            Line = new Line { Color = color };
            Value = value;
        }
        public Label Label { get; set; } = new Label();
        public Line Line { get; set; } = new Line();
        public object Value { get; set; }
    }

    public partial class AxisMarkerCollection : CollectionBase
    {
        public int Add(AxisMarker marker) { return List.Add(marker); }
        public AxisMarker this[int index] { get { return (AxisMarker)List[index]; } }
    }

    public partial class Axis
    {
        public AxisTick DefaultTick { get; set; } = new AxisTick();
        public AxisTick ZeroTick { get; set; } = new AxisTick();
        public object LabelMarker { get; set; }
        public TimeIntervalAdvanced MinorTimeIntervalAdvanced { get; set; } = new TimeIntervalAdvanced();
        public TimeIntervalAdvanced TimeIntervalAdvanced { get; set; } = new TimeIntervalAdvanced();
        public ScaleRange ScaleRange { get; set; } = new ScaleRange();
        public Line TickLabelSeparatorLine { get; set; } = new Line();
        public TimeInterval TimeInterval { get; set; }
        public Scale Scale { get; set; }
        public bool SmartScaleBreak { get; set; }
        public AxisMarkerCollection Markers { get; } = new AxisMarkerCollection();
    }

    public partial class ChartArea
    {
        public Background Background { get; set; } = new Background { Color = Color.White };
        public Element DefaultElement { get; set; } = new Element();
        public Line InteriorLine { get; set; } = new Line();
        public Label Label { get; set; } = new Label();
        public LegendBox LegendBox { get; set; } = new LegendBox();
        public Line Line { get; set; } = new Line();
        public Shadow Shadow { get; set; } = new Shadow();
        public DateTime StartDateOfYear { get; set; }
        public Box TitleBox { get; set; } = new Box();
        public Axis XAxis { get; set; } = new Axis();
        public Axis YAxis { get; set; } = new Axis();
    }

    /// <summary>What lies under the mouse: an Element (a bar, point or slice) or a Series (its legend entry).</summary>
    public partial class HitTestInfo
    {
        public HitTestInfo(object hit) { Object = hit; }
        public object Object { get; }
    }
}
