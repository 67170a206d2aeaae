using System;
using System.Diagnostics;
using System.IO;

namespace DeltaLauncher.Services;

/// <summary>Finds and starts the game executable inside a channel's install directory.</summary>
public sealed class GameLauncher
{
    /// <summary>
    /// Absolute path to the game executable under
    /// <c>INSTALL/{channel}/</c>, or <c>null</c> when nothing is installed. Skips the
    /// console variant (<c>*.console.exe</c>) so the normal window launches by default.
    /// </summary>
    public string? FindExecutablePath(string channel)
    {
        string dir = LauncherPaths.InstallDir(channel);
        if (!Directory.Exists(dir)) return null;

        foreach (string path in Directory.EnumerateFiles(dir))
        {
            string name = Path.GetFileName(path);
            // Partial downloads and JSON metadata are skipped even when their names would
            // otherwise pass the executable check.
            if (name.EndsWith(".part", StringComparison.OrdinalIgnoreCase)) continue;
            if (name.EndsWith(".json", StringComparison.OrdinalIgnoreCase)) continue;
            if (!LauncherPaths.IsExecutable(name)) continue;
            // Any name containing ".console." is excluded so the windowed build is preferred. When
            // several files qualify, the first one returned by enumeration wins, and that order is
            // not guaranteed.
            if (name.Contains(".console.", StringComparison.OrdinalIgnoreCase)) continue;
            return path;
        }
        return null;
    }

    /// <summary>Console variant, if the build ships one; <c>null</c> otherwise.</summary>
    public string? FindConsoleExecutablePath(string channel)
    {
        string dir = LauncherPaths.InstallDir(channel);
        if (!Directory.Exists(dir)) return null;

        foreach (string path in Directory.EnumerateFiles(dir))
        {
            string name = Path.GetFileName(path);
            // This requires a literal ".exe" ending, unlike the platform-dependent check used for
            // the main executable.
            if (name.Contains(".console.", StringComparison.OrdinalIgnoreCase) &&
                name.EndsWith(".exe", StringComparison.OrdinalIgnoreCase))
            {
                return path;
            }
        }
        return null;
    }

    /// <summary>
    /// Starts the installed game and returns its process so the caller can exit once the
    /// game window is up. Throws when the channel has nothing installed.
    /// </summary>
    public Process Launch(string channel)
    {
        string exe = FindExecutablePath(channel) ?? throw new FileNotFoundException("No game executable found — install the build first.");
        ProcessStartInfo psi = new()
        {
            FileName = exe,
            WorkingDirectory = Path.GetDirectoryName(exe)!,
            UseShellExecute = false,
        };
        // Process.Start can return null without throwing; that case becomes an exception so
        // callers always get a live process.
        return Process.Start(psi) ?? throw new InvalidOperationException("Failed to start the game process.");
    }
}
