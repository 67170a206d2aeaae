namespace DeltaLauncher.Models;

/// <summary>Severity for a launcher-log line.</summary>
public enum LogSeverity
{
    /// <summary>
    /// Values rise with severity: Normal &lt; Warning &lt; Error.
    /// </summary>
    Normal = 0,
    Warning = 1,
    Error = 2,
}
