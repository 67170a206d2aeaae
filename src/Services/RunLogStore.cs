using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace DeltaLauncher.Services;

/// <summary>Launcher-side run-log files: one fresh <c>logs/game-&lt;stamp&gt;-&lt;channel&gt;.log</c> per play,
/// rotated to the newest <see cref="KeepRuns"/>.</summary>
public static class RunLogStore
{
    /// <summary>Run logs kept on disk (older ones pruned at game launch).</summary>
    private const int KeepRuns = 10;
    private const string Prefix = "game-", Suffix = ".log";

    /// <summary>Fresh per-run log path: <c>logs/game-&lt;yyyyMMdd-HHmmss-fff&gt;-&lt;channel&gt;.log</c>.</summary>
    public static string NewRunLogPath(string channel)
    {
        // The zero-padded, fixed-width stamp comes before the channel, so an ordinal sort on the
        // file name is chronological. The milliseconds keep two launches in one second apart.
        string stamp = DateTime.Now.ToString("yyyyMMdd-HHmmss-fff");
        string safeChannel = SanitizeChannel(channel);
        return Path.Combine(LauncherPaths.LogsDir(), $"{Prefix}{stamp}-{safeChannel}{Suffix}");
    }

    /// <summary>Newest run log on disk, or null — for "Show last launch logs".</summary>
    public static string? LatestRunLog()
    {
        // All paths share the directory and prefix, so the stamp decides the order. The channel
        // only breaks ties within the same millisecond.
        try { return RunLogs().OrderByDescending(p => p, StringComparer.Ordinal).FirstOrDefault(); }
        catch { return null; }
    }

    /// <summary>Delete all but the newest <see cref="KeepRuns"/> run logs. Ordinal sort on the stamped name
    /// is chronological; best-effort.</summary>
    public static void Rotate()
    {
        try
        {
            // The list is built before any delete, so deleting never runs against a live directory
            // enumeration.
            IEnumerable<string> stale = RunLogs()
                .OrderByDescending(p => p, StringComparer.Ordinal)
                .ToList()
                .Skip(KeepRuns);
            foreach (string path in stale)
            {
                // The per-file catch lets one locked log be skipped without stopping the remaining
                // deletions.
                try { File.Delete(path); } catch { /* best-effort */ }
            }
        }
        catch { /* best-effort */ }
    }

    private static IEnumerable<string> RunLogs()
    {
        string dir = LauncherPaths.LogsDir();
        // A missing directory yields nothing, so LatestRunLog returns null and Rotate deletes
        // nothing.
        return Directory.Exists(dir) ? Directory.EnumerateFiles(dir, "game-*.log") : Enumerable.Empty<string>();
    }

    /// <summary>Strip filesystem-unsafe characters from the channel.</summary>
    private static string SanitizeChannel(string channel)
    {
        if (string.IsNullOrWhiteSpace(channel)) return "unknown";
        // Any other character is dropped, e.g. "beta/1.2" becomes "beta12". Input that is all
        // symbols falls back to "unknown".
        char[] filtered = channel.Where(c => char.IsLetterOrDigit(c) || c == '-' || c == '_').ToArray();
        return filtered.Length == 0 ? "unknown" : new string(filtered);
    }
}
