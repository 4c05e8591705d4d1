// Stand-in for the MahApps.Metro library, which NuGet does not serve here: plain WPF controls under the names
// the Scraper's XAML and code use, with no styling.
using System;
using System.Windows;
using System.Windows.Controls;

namespace MahApps.Metro.Controls
{
    /// <summary>A window whose Flyouts are laid over its content.</summary>
    public class MetroWindow : Window
    {
        public FlyoutsControl Flyouts { get; set; }

        protected override void OnInitialized(EventArgs e)
        {
            base.OnInitialized(e);
            if (Flyouts == null) return;
            var content = (UIElement)Content;
            Content = null;
            var layers = new Grid();
            layers.Children.Add(content);
            layers.Children.Add(Flyouts);
            Content = layers;
        }
    }

    /// <summary>Holds the flyouts, one over the other.</summary>
    public class FlyoutsControl : ItemsControl
    {
        public FlyoutsControl()
        {
            ItemsPanel = new ItemsPanelTemplate(new FrameworkElementFactory(typeof(Grid)));
        }
    }

    public enum Position { Left, Right, Top, Bottom }

    /// <summary>A panel with a header that shows at its Position while IsOpen.</summary>
    public class Flyout : HeaderedContentControl
    {
        public static readonly DependencyProperty IsOpenProperty = DependencyProperty.Register("IsOpen", typeof(bool), typeof(Flyout),
            new PropertyMetadata(false, (d, e) => ((Flyout)d).Visibility = (bool)e.NewValue ? Visibility.Visible : Visibility.Collapsed));

        public static readonly DependencyProperty PositionProperty = DependencyProperty.Register("Position", typeof(Position), typeof(Flyout),
            new PropertyMetadata(Position.Left, (d, e) => ((Flyout)d).Dock((Position)e.NewValue)));

        public Flyout()
        {
            var header = new FrameworkElementFactory(typeof(ContentPresenter));
            header.SetValue(ContentPresenter.ContentSourceProperty, "Header");
            header.SetValue(DockPanel.DockProperty, System.Windows.Controls.Dock.Top);
            var panel = new FrameworkElementFactory(typeof(DockPanel));
            panel.AppendChild(header);
            panel.AppendChild(new FrameworkElementFactory(typeof(ContentPresenter)));
            var border = new FrameworkElementFactory(typeof(Border));
            border.SetValue(Border.BackgroundProperty, new TemplateBindingExtension(BackgroundProperty));
            border.AppendChild(panel);
            Template = new ControlTemplate(typeof(Flyout)) { VisualTree = border };
            Background = SystemColors.ControlBrush;
            Visibility = Visibility.Collapsed;
            Dock(Position);
        }

        public bool IsOpen
        {
            get { return (bool)GetValue(IsOpenProperty); }
            set { SetValue(IsOpenProperty, value); }
        }

        public Position Position
        {
            get { return (Position)GetValue(PositionProperty); }
            set { SetValue(PositionProperty, value); }
        }

        private void Dock(Position position)
        {
            HorizontalAlignment = position == Position.Left ? HorizontalAlignment.Left : position == Position.Right ? HorizontalAlignment.Right : HorizontalAlignment.Stretch;
            VerticalAlignment = position == Position.Top ? VerticalAlignment.Top : position == Position.Bottom ? VerticalAlignment.Bottom : VerticalAlignment.Stretch;
        }
    }

    /// <summary>A tab control.</summary>
    public class MetroAnimatedSingleRowTabControl : TabControl
    {
    }

    /// <summary>A strip that shows its Background, as the Scraper sets it to show a state.</summary>
    public class Glow : Border
    {
    }

    /// <summary>A content control.</summary>
    public class TransitioningContentControl : ContentControl
    {
    }
}
