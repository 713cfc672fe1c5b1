// Run-time stand-in of WPF's PresentationCore for Mono: the element, input, imaging and animation types
// that the Dash's WPF controls (BlankPanelWPF) load. It draws nothing and animates nothing; it holds the
// values set on it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

[assembly: System.Reflection.AssemblyVersion("4.0.0.0")]

namespace System.Windows
{
    public partial class UIElement : DependencyObject
    {
        public static readonly DependencyProperty OpacityProperty = DependencyProperty.Register("Opacity", typeof(double), typeof(UIElement), new PropertyMetadata(1.0));
        public event Input.MouseButtonEventHandler MouseUp;
        public event Input.MouseEventHandler MouseEnter;
        public event Input.MouseEventHandler MouseLeave;
        public double Opacity { get => (double)GetValue(OpacityProperty); set => SetValue(OpacityProperty, value); }
    }

    public partial class RoutedEventArgs : EventArgs { }

    public partial struct Duration
    {
        public Duration(TimeSpan timeSpan) { TimeSpan = timeSpan; }
        public TimeSpan TimeSpan { get; }
    }
}

namespace System.Windows.Input
{
    public partial class InputEventArgs : RoutedEventArgs { }
    public partial class MouseEventArgs : InputEventArgs { }
    public partial class MouseButtonEventArgs : MouseEventArgs { }
    public delegate void MouseEventHandler(object sender, MouseEventArgs e);
    public delegate void MouseButtonEventHandler(object sender, MouseButtonEventArgs e);
}

namespace System.Windows.Media
{
    public abstract partial class ImageSource : DependencyObject { }
}

namespace System.Windows.Media.Imaging
{
    public abstract partial class BitmapSource : ImageSource { }

    public partial class BitmapImage : BitmapSource, ComponentModel.ISupportInitialize
    {
        public Stream StreamSource { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace System.Windows.Media.Animation
{
    public abstract partial class Timeline : DependencyObject
    {
        public Duration Duration { get; set; }
    }

    public abstract partial class AnimationTimeline : Timeline { }
    public abstract partial class DoubleAnimationBase : AnimationTimeline { }

    public partial class DoubleAnimation : DoubleAnimationBase
    {
        public double? From { get; set; }
        public double? To { get; set; }
    }

    public partial class TimelineCollection : IEnumerable<Timeline>
    {
        readonly List<Timeline> items = new List<Timeline>();
        public void Add(Timeline value) { items.Add(value); }
        public int Count => items.Count;
        public IEnumerator<Timeline> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public abstract partial class TimelineGroup : Timeline
    {
        public TimelineCollection Children { get; } = new TimelineCollection();
    }

    public partial class ParallelTimeline : TimelineGroup { }
}
