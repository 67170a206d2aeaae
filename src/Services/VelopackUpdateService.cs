using System;
using System.Threading;
using System.Threading.Tasks;
using Velopack;
using Velopack.Sources;

namespace DeltaLauncher.Services;

/// <summary>Velopack self-update against <c>{feedBaseUrl}/launcher/{os}/{channel}</c>, where <c>{os}</c> is
/// this build's Velopack RID name (<c>win</c> / <c>osx</c> / <c>linux</c>) and <c>{channel}</c> is the launcher
/// channel — so a release only ships that platform's feed tree.</summary>
public sealed class VelopackUpdateService
{
    private readonly string _feedUrl;
    private readonly string _channel;

    /// <param name="feedBaseUrl">Update root, e.g. <c>https://updates.example/static/updates</c> (no trailing slash).</param>
    /// <param name="channel">Launcher release channel (<c>stable</c> / <c>beta</c> / <c>alpha</c>). The
    /// manager's explicit channel is the <b>launcher</b> channel itself.</param>
    public VelopackUpdateService(string feedBaseUrl, string channel = "stable")
    {
        _feedUrl = $"{feedBaseUrl.TrimEnd('/')}/launcher/{VpkOs()}/{channel}";
        _channel = channel;
    }

    /// <summary>
    /// A fresh manager is built on every call, so each property and method reads its own instance.
    /// </summary>
    private UpdateManager CreateManager() =>
        new(new SimpleWebSource(_feedUrl),
            new UpdateOptions { ExplicitChannel = _channel });

    /// <summary>True only if this copy was installed via the Velopack installer. A portable run has no parent
    /// install to update.</summary>
    public bool IsManagedInstall
    {
        // Any failure while building or querying the manager counts as "not installed".
        get { try { return CreateManager().IsInstalled; } catch { return false; } }
    }

    /// <summary>Version string of the installed launcher, or null if unknown.</summary>
    public string? CurrentVersion
    {
        // Null covers both a failure and a manager that reports no version.
        get { try { return CreateManager().CurrentVersion?.ToString(); } catch { return null; } }
    }

    /// <summary>Check the feed for a newer launcher. Returns non-null if there is an update. Suitable for callers
    /// that want to surface "Update available" without actually downloading. Throws on network errors.</summary>
    public async Task<UpdateInfo?> CheckAsync()
    {
        var mgr = CreateManager();
        // A portable copy returns null without touching the feed. Callers cannot tell this apart
        // from "no update".
        if (!mgr.IsInstalled) return null;
        return await mgr.CheckForUpdatesAsync().ConfigureAwait(false);
    }

    /// <summary>Download <paramref name="info"/>'s package and apply it, then restart the launcher into the new
    /// version. Progress is reported as a 0-100 integer. Restart kills our process; callers should not expect the
    /// continuation after the await to run in this instance.</summary>
    public async Task DownloadAndApplyAsync(UpdateInfo info, IProgress<int>? progress = null, CancellationToken ct = default)
    {
        var mgr = CreateManager();
        // Adapts IProgress to the Action callback. A null progress passes null through. The token
        // only covers the download.
        await mgr.DownloadUpdatesAsync(info, progress == null ? null : new Action<int>(p => progress.Report(p)), ct).ConfigureAwait(false);
        // The process exits here, so nothing after this line runs in this instance.
        mgr.ApplyUpdatesAndRestart(info);
    }

    /// <summary>This build's Velopack OS folder name. Must match the RID the launcher was packaged with.</summary>
    public static string VpkOs()
    {
        // Anything that is neither Windows nor macOS maps to "linux".
        if (OperatingSystem.IsWindows()) return "win";
        if (OperatingSystem.IsMacOS()) return "osx";
        return "linux";
    }
}
