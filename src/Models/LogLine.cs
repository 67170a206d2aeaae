using Avalonia.Media;

namespace DeltaLauncher.Models;

/// <summary>A log row with its severity.</summary>
public sealed record LogLine(string Text, LogSeverity Severity);
