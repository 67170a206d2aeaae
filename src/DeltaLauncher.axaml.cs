/*
 * Builds two list item templates in code for the main window. Each install log line becomes a
 * monospace, non-wrapping TextBlock whose text comes from the line's Text and whose colour comes
 * from its Severity through the SeverityToBrush converter resource. Each add-on row shows the
 * add-on item beside a Remove button. The row's data context is the add-on itself, so the button
 * reaches up to the enclosing ItemsControl to find MainViewModel's DeleteAddonCommand and passes
 * the add-on as the parameter.
 */
using Avalonia;
using Avalonia.Controls;
using Avalonia.Data.Converters;
using Avalonia.Layout;
using Avalonia.Markup.Xaml.MarkupExtensions;
using Avalonia.Markup.Xaml.MarkupExtensions.CompiledBindings;
using Avalonia.Media;
namespace DeltaLauncher;
public partial class MainWindow : Window
{
    // Item template for one line of the install log.
    private Control BuildInstallLogLine()
    {
        var line = new TextBlock
        {
            TextWrapping = TextWrapping.NoWrap,
            FontFamily = new FontFamily("Cascadia Code,Consolas,Menlo,monospace"),
            FontSize = 12d,
        };
        var textBinding = new CompiledBindingExtension(new CompiledBindingPathBuilder().Property(new Avalonia.Data.Core.ClrPropertyInfo("Text", (object o) => ((global::DeltaLauncher.ViewModels.InstallLogLineVm)o).Text, null, typeof(string)), PropertyInfoAccessorFactory.CreateInpcPropertyAccessor).Build());
        var severityBinding = new CompiledBindingExtension(new CompiledBindingPathBuilder().Property(new Avalonia.Data.Core.ClrPropertyInfo("Severity", (object o) => ((global::DeltaLauncher.ViewModels.InstallLogLineVm)o).Severity, null, typeof(global::DeltaLauncher.Services.InstallLogSeverity)), PropertyInfoAccessorFactory.CreateInpcPropertyAccessor).Build())
        {
            // Looked up from the window's resources each time a line is built; the converter turns
            // the Severity value into the brush used for the text colour.
            Converter = this.FindResource("SeverityToBrush") as IValueConverter,
        };
        line.Bind(TextBlock.TextProperty, textBinding);
        line.Bind(TextBlock.ForegroundProperty, severityBinding);
        return line;
    }

    // Item template for one installed add-on with its remove button.
    private Control BuildAddonRow()
    {
        var row = new Grid
        {
            ColumnDefinitions = new ColumnDefinitions("*,Auto"),
            Margin = new Thickness(0d, 2d, 0d, 2d),
        };

        var name = new TextBlock
        {
            TextTrimming = TextTrimming.CharacterEllipsis,
            VerticalAlignment = VerticalAlignment.Center,
            Opacity = 0.85,
            FontSize = 12d,
        };
        Grid.SetColumn(name, 0);
        // An empty path binds to the row's data item itself, so the add-on item is shown directly
        // as the name.
        name.Bind(TextBlock.TextProperty, new CompiledBindingExtension());
        row.Children.Add(name);

        var remove = new Button { Content = "Remove" };
        Grid.SetColumn(remove, 1);
        // Starts at the nearest ItemsControl ancestor and reads its DataContext as MainViewModel,
        // because the row's own context is the add-on item, which has no command.
        var deleteBinding = new CompiledBindingExtension(new CompiledBindingPathBuilder().Ancestor(typeof(global::Avalonia.Controls.ItemsControl), 0).Property(Avalonia.StyledElement.DataContextProperty, PropertyInfoAccessorFactory.CreateAvaloniaPropertyAccessor).TypeCast<global::DeltaLauncher.ViewModels.MainViewModel>().Property(new Avalonia.Data.Core.ClrPropertyInfo("DeleteAddonCommand", (object o) => ((global::DeltaLauncher.ViewModels.MainViewModel)o).DeleteAddonCommand, null, typeof(global::System.Windows.Input.ICommand)), PropertyInfoAccessorFactory.CreateInpcPropertyAccessor).Build());
        remove.Bind(Button.CommandProperty, deleteBinding);
        // The add-on item itself is the parameter, which tells the shared command which add-on to
        // remove.
        remove.Bind(Button.CommandParameterProperty, new CompiledBindingExtension());
        row.Children.Add(remove);

        return row;
    }
}
