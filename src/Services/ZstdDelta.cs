using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Threading.Tasks;

namespace DeltaLauncher.Services;

/// <summary>
/// Applies a zstd patch-from-file: the base file is the dictionary, and the window is pinned with --long.
/// Shells out to the bundled per-OS zstd binary (Assets/zstd/&lt;os&gt;/) via Process.Start — no P/Invoke.
/// </summary>
public sealed class ZstdDelta
{
    /// <summary>Window log for --long=&lt;n&gt; (2^n byte window). 31 = the 2 GiB hard maximum.</summary>
    public int LongWindowLog { get; init; } = 31;

    /// <summary>Resolves the bundled zstd executable for this platform: alongside the launcher first
    /// (Assets/zstd/&lt;os&gt;/), then PATH as a fallback.</summary>
    public string ResolveZstdPath()
    {
        string exe = OperatingSystem.IsWindows() ? "zstd.exe" : "zstd";
        string osFolder = OperatingSystem.IsWindows() ? "win" : "linux";
        string bundled = Path.Combine(AppContext.BaseDirectory, "Assets", "zstd", osFolder, exe);
        // A bare name leaves lookup to the PATH search done by Process.Start.
        return File.Exists(bundled) ? bundled : exe;
    }

    /// <summary>Applies <paramref name="patchFile"/> on top of <paramref name="baseFile"/> (old CDN file),
    /// writing the new blob to <paramref name="outFile"/>. Spawns ONE zstd process per call (per-file).</summary>
    public async Task ApplyPatchAsync(string baseFile, string patchFile, string outFile, CancellationToken ct)
    {
        string exe = ResolveZstdPath();
        var psi = new ProcessStartInfo
        {
            FileName = exe,
            UseShellExecute = false,
            RedirectStandardError = true,
            CreateNoWindow = true,
        };
        psi.ArgumentList.Add("-d");
        // The decoder needs a window at least as large as the one used to build the patch. 31
        // means a 2^31-byte window.
        psi.ArgumentList.Add($"--long={LongWindowLog}");
        psi.ArgumentList.Add("--patch-from");
        psi.ArgumentList.Add(baseFile);
        psi.ArgumentList.Add(patchFile);
        psi.ArgumentList.Add("-o");
        psi.ArgumentList.Add(outFile);
        // -f lets zstd overwrite an existing output file.
        psi.ArgumentList.Add("-f");

        Process proc;
        try
        {
            // Both a null return and a start exception are reported as "zstd not available".
            proc = Process.Start(psi) ?? throw new InvalidOperationException($"could not start '{exe}'");
        }
        catch (Exception e)
        {
            throw new InvalidOperationException(
                $"zstd not available ('{exe}'): {e.Message}", e);
        }

        using (proc)
        // Cancelling kills the zstd process, so it stops writing the output file.
        using (ct.Register(() => { try { proc.Kill(); } catch { } }))
        {
            // Stderr is drained before waiting for exit, so a full stderr pipe cannot block zstd
            // and stall the wait.
            string stderr = await proc.StandardError.ReadToEndAsync(ct).ConfigureAwait(false);
            await proc.WaitForExitAsync(ct).ConfigureAwait(false);
            // Any non-zero exit throws, with zstd's trimmed stderr as the message.
            if (proc.ExitCode != 0)
                throw new InvalidOperationException($"zstd exited {proc.ExitCode}: {stderr.Trim()}");
        }
    }
}
