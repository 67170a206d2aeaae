/*
 * Picks a shared immutable brush for each log severity so bound text can be colored: Convert
 * matches the boxed enum value and falls back to white for anything else, including null, while
 * ConvertBack throws because only one-way use is supported.
 */
using System;
using System.Globalization;
using Avalonia.Data.Converters;
using Avalonia.Media;
using Avalonia.Media.Immutable;
using DeltaLauncher.Models;

namespace DeltaLauncher.Converters;

/// <summary>Maps <see cref="LogSeverity"/> to a foreground brush. Error is red, Warning is orange, everything
/// else is white.</summary>
public sealed class SeverityToBrushConverter : IValueConverter
{
    /// <summary>
    /// Shared instance; the converter keeps no per-call state.
    /// </summary>
    public static readonly SeverityToBrushConverter Instance = new();

    /// <summary>
    /// Brushes are built once and returned to every caller.
    /// </summary>
    private static readonly IBrush Normal = new ImmutableSolidColorBrush(Color.FromRgb(0xFF, 0xFF, 0xFF));
    private static readonly IBrush Warning = new ImmutableSolidColorBrush(Color.FromRgb(0xFF, 0xA5, 0x00));
    private static readonly IBrush Error = new ImmutableSolidColorBrush(Color.FromRgb(0xFF, 0x55, 0x55));

    public object Convert(object? value, Type targetType, object? parameter, CultureInfo culture) => value switch
    {
        LogSeverity.Warning => Warning,
        LogSeverity.Error => Error,
        _ => Normal,
    };

    public object ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture)
        => throw new NotSupportedException();
}
