using System;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using Velopack;

namespace DeltaLauncher.Services;

/// <summary>
/// Builds a plain-text diagnostic for a caught exception plus the context a user can't
/// easily capture themselves: the exact error (full chain + stack trace), the OS, the
/// .NET runtime, and the launcher version.
/// </summary>
public static class ErrorReport
{
    /// <summary>One pasteable block: what was happening + the error + environment.</summary>
    public static string Format(string context, Exception ex, string? version = null)
    {
        StringBuilder sb = new();
        sb.AppendLine("Delta Launcher — error report");
        sb.AppendLine($"When:    {DateTimeOffset.Now:yyyy-MM-dd HH:mm:ss zzz}");
        sb.AppendLine($"Version: {version ?? AppVersion()}");
        sb.AppendLine($"OS:      {RuntimeInformation.OSDescription} ({RuntimeInformation.OSArchitecture})");
        sb.AppendLine($"Runtime: {RuntimeInformation.FrameworkDescription}");
        // Blank or whitespace-only context is left out entirely rather than printing an empty
        // "Doing:" line.
        if (!string.IsNullOrWhiteSpace(context))
            sb.AppendLine($"Doing:   {context}");
        sb.AppendLine();
        sb.Append(ex.ToString()); // full chain: type + message + stack trace
        // TrimEnd drops the trailing newline or whitespace of the stack trace so the block pastes
        // cleanly and Append controls the spacing between blocks.
        return sb.ToString().TrimEnd();
    }

    /// <summary>The launcher's own version, best-effort.</summary>
    public static string AppVersion()
    {
        // Reflection failures are swallowed so building a report can never throw on top of the
        // error being reported.
        try
        {
            Assembly asm = typeof(ErrorReport).Assembly;
            // Prefers the informational version, which can carry a suffix beyond the numeric form;
            // falls back to the assembly version, then "unknown".
            return asm.GetCustomAttribute<AssemblyInformationalVersionAttribute>()?.InformationalVersion
                    ?? asm.GetName().Version?.ToString()
                    ?? "unknown";
        }
        catch { return "unknown"; }
    }

    /// <summary>Absolute path of the append-only log file (see <see cref="Capture"/>).</summary>
    public static string LogPath() => Path.Combine(LauncherPaths.LogsDir(), "launcher-errors.log");

    /// <summary>Append a report block to the log file (best-effort; never throws).</summary>
    public static void Append(string report)
    {
        try
        {
            // The logs folder may not exist yet on first run; creating an existing folder is a
            // no-op.
            Directory.CreateDirectory(LauncherPaths.LogsDir());
            string path = LogPath();
            TrimIfLarge(path);
            File.AppendAllText(path,
                $"================ {DateTimeOffset.Now:yyyy-MM-dd HH:mm:ss zzz} ================" + Environment.NewLine +
                report + Environment.NewLine + Environment.NewLine);
        }
        catch { /* an error during logging must never mask the original error */ }
    }

    /// <summary>Non-exception breadcrumb, e.g. "digest mismatch on file.exe".</summary>
    public static void Note(string message)
    {
        try
        {
            Directory.CreateDirectory(LauncherPaths.LogsDir());
            string path = LogPath();
            TrimIfLarge(path);
            File.AppendAllText(path, $"[{DateTimeOffset.Now:yyyy-MM-dd HH:mm:ss zzz}] {message}" + Environment.NewLine);
        }
        catch { }
    }

    /// <summary>Format + append in one step; returns the report text for the in-app dialog.</summary>
    public static string Capture(string context, Exception ex, string? version = null)
    {
        // Format runs before Append, so the caller still receives the report text even if writing
        // the log fails.
        string report = Format(context, ex, version);
        Append(report);
        return report;
    }

    /// <summary>
    /// The limit is 256 * 1024 = 262,144 bytes. It is checked before each write, so the file can
    /// exceed it by one entry before being deleted on the next write.
    /// </summary>
    private static void TrimIfLarge(string path, long maxBytes = 256 * 1024)
    {
        try
        {
            FileInfo fi = new(path);
            if (fi.Exists && fi.Length > maxBytes)
                File.Delete(path); // keep it bounded: start over once the file grows too large
        }
        catch { }
    }
}
