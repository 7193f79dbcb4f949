// Stand-in for the DevExpress WPF bars, bar editors and office bar items: tool bars docked in a
// DockPanel above the content, whose items run their commands.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;
using System.Windows.Media;
using DevExpress.Xpf.Editors.Settings;

namespace DevExpress.Xpf.Bars
{
    public enum BarContainerType { Top, Bottom, Left, Right }

    public class BarDockInfo
    {
        public BarContainerType ContainerType { get; set; }
    }

    /// <summary>Docks its bars on the sides their DockInfo names; the content fills the rest.</summary>
    public class BarManager : DockPanel
    {
        public ObservableCollection<Bar> Bars { get; } = new ObservableCollection<Bar>();
        public bool CreateStandardLayout { get; set; }

        protected override void OnInitialized(EventArgs e)
        {
            base.OnInitialized(e);
            foreach (Bar bar in Bars.Reverse())
            {
                SetDock(bar, (Dock)Enum.Parse(typeof(Dock), (bar.DockInfo?.ContainerType ?? BarContainerType.Top).ToString()));
                Children.Insert(0, bar);
            }
        }
    }

    public class Bar : ToolBar
    {
        public string Caption { get { return Header as string; } set { Header = value; } }
        public BarDockInfo DockInfo { get; set; }
    }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(object item) { Item = item; }
        public object Item { get; }
    }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public class BarButtonItem : Button
    {
        public event ItemClickEventHandler ItemClick;

        protected override void OnClick()
        {
            base.OnClick();
            ItemClick?.Invoke(this, new ItemClickEventArgs(this));
        }
    }

    public class BarCheckItem : ToggleButton { }

    /// <summary>An editor in a bar: its choices come from EditSettings; a choice runs Command with it.</summary>
    public class BarEditItem : ComboBox
    {
        public static readonly DependencyProperty CommandProperty = DependencyProperty.Register("Command", typeof(ICommand), typeof(BarEditItem));

        private BaseEditSettings editSettings;

        public ICommand Command { get { return (ICommand)GetValue(CommandProperty); } set { SetValue(CommandProperty, value); } }

        public double EditWidth { get { return Width; } set { Width = value; } }

        public BaseEditSettings EditSettings
        {
            get { return editSettings; }
            set
            {
                editSettings = value;
                ItemsSource = value?.Items;
                if (value != null) value.ItemsChanged += () => ItemsSource = value.Items;
            }
        }

        protected override void OnSelectionChanged(SelectionChangedEventArgs e)
        {
            base.OnSelectionChanged(e);
            if (Command is RoutedCommand routed) routed.Execute(SelectedItem, this);
            else Command?.Execute(SelectedItem);
        }
    }
}

namespace DevExpress.Xpf.Editors.Settings
{
    public abstract class BaseEditSettings : DependencyObject
    {
        internal abstract IEnumerable Items { get; }
        internal event Action ItemsChanged;
        protected void OnItemsChanged() => ItemsChanged?.Invoke();
    }

    /// <summary>The installed font families.</summary>
    public class FontEditSettings : BaseEditSettings
    {
        internal override IEnumerable Items => Fonts.SystemFontFamilies.Select(f => f.Source).OrderBy(x => x).ToList();
    }

    public class ComboBoxEditSettings : BaseEditSettings
    {
        private IEnumerable itemsSource;
        public IEnumerable ItemsSource { get { return itemsSource; } set { itemsSource = value; OnItemsChanged(); } }
        internal override IEnumerable Items => itemsSource;
    }
}

namespace DevExpress.Xpf.Office.UI
{
    /// <summary>A color button: runs its Command with EditValue.</summary>
    public class BarSplitButtonColorEditItem : Button
    {
        public BarSplitButtonColorEditItem() { EditValue = Colors.Black; }
        public Color EditValue { get { return (Color)CommandParameter; } set { CommandParameter = value; } }
    }
}
