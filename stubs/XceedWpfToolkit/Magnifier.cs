// Stands in for the magnifier of the Xceed WPF toolkit: an element that MagnifierManager attaches to a
// control shows the part of it under the mouse enlarged.
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using System.Windows.Media;

[assembly: XmlnsDefinition("http://schemas.xceed.com/wpf/xaml/toolkit", "Xceed.Wpf.Toolkit")]

namespace Xceed.Wpf.Toolkit
{
    /// <summary>A round lens that shows its target enlarged around the mouse.</summary>
    public class Magnifier : Control
    {
        public static readonly DependencyProperty ZoomFactorProperty = DependencyProperty.Register(
            nameof(ZoomFactor), typeof(double), typeof(Magnifier), new PropertyMetadata(0.5));

        /// <summary>The share of the lens's size that it shows of the target (0.5: twice as large).</summary>
        public double ZoomFactor
        {
            get => (double)GetValue(ZoomFactorProperty);
            set => SetValue(ZoomFactorProperty, value);
        }

        internal VisualBrush Brush { get; } = new VisualBrush { ViewboxUnits = BrushMappingMode.Absolute };

        public Magnifier()
        {
            Width = Height = 150;
            IsHitTestVisible = false;
        }

        protected override void OnRender(DrawingContext drawingContext)
        {
            drawingContext.DrawEllipse(Brush, new Pen(Brushes.Gray, 1), new Point(ActualWidth / 2, ActualHeight / 2), ActualWidth / 2, ActualHeight / 2);
        }
    }

    /// <summary>Attaches a magnifier to an element: it follows the mouse over the element.</summary>
    public static class MagnifierManager
    {
        public static readonly DependencyProperty MagnifierProperty = DependencyProperty.RegisterAttached(
            "Magnifier", typeof(Magnifier), typeof(MagnifierManager), new PropertyMetadata(null, OnMagnifierChanged));

        public static Magnifier GetMagnifier(UIElement element) => (Magnifier)element.GetValue(MagnifierProperty);

        public static void SetMagnifier(UIElement element, Magnifier value) => element.SetValue(MagnifierProperty, value);

        private static void OnMagnifierChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (!(d is FrameworkElement target) || !(e.NewValue is Magnifier magnifier))
                return;
            var popup = new System.Windows.Controls.Primitives.Popup { Child = magnifier, AllowsTransparency = true, PlacementTarget = target, Placement = System.Windows.Controls.Primitives.PlacementMode.Relative };
            magnifier.Brush.Visual = target;
            target.MouseEnter += (s, a) => popup.IsOpen = true;
            target.MouseLeave += (s, a) => popup.IsOpen = false;
            target.MouseMove += (s, a) =>
            {
                var p = a.GetPosition(target);
                var size = magnifier.Width * magnifier.ZoomFactor;
                magnifier.Brush.Viewbox = new Rect(p.X - size / 2, p.Y - size / 2, size, size);
                popup.HorizontalOffset = p.X - magnifier.Width / 2;
                popup.VerticalOffset = p.Y - magnifier.Height / 2;
                magnifier.InvalidateVisual();
            };
        }
    }
}
