using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using DeltaLauncher.Models;

namespace DeltaLauncher.Services;

/// <summary>
/// One running instance of a game client: a redirected child process whose
/// merged output is teed into a per-run log file and raised as
/// <see cref="LineWritten"/>. Each run gets its own file (<see cref="RunLogStore"/>).
/// </summary>
public sealed class GameSession : IAsyncDisposable
{
    private readonly Process _proc;
    private readonly StreamWriter _writer;
    private readonly object _writeLock = new();
    private bool _writerClosed;
    private volatile bool _isRunning;
    private volatile bool _stopRequested;
    private Task? _monitor;

    /// <summary>Path of this run's log file. Available before <see cref="Begin"/>.</summary>
    public string LogFilePath { get; }

    public bool IsRunning => _isRunning;

    /// <summary>True once <see cref="Stop"/> has been requested (vs a natural exit).</summary>
    public bool StopWasRequested => _stopRequested;

    /// <summary>
    /// Raised once per captured line (after it's written to the log file), and
    /// once synthetically for the start/exit banners, with how it should be coloured.
    /// </summary>
    public event Action<LogLine>? LineWritten;

    /// <summary>Raised once when the process exits, with its exit code.</summary>
    public event Action<int>? Exited;

    private GameSession(Process proc, string exePath, string logPath, StreamWriter writer)
    {
        _proc = proc;
        _exePath = exePath;
        LogFilePath = logPath;
        _writer = writer;
    }

    private readonly string _exePath;

    /// <summary>Synchronous: opens the log file, wires handlers and builds the redirected
    /// process. Call <see cref="Begin"/> to actually launch it (and start the monitor).</summary>
    public static GameSession Create(string exePath, string channel)
    {
        Directory.CreateDirectory(LauncherPaths.LogsDir());
        var logPath = RunLogStore.NewRunLogPath(channel);

        // FileShare.Read lets the log be opened while the run is still writing it, and AutoFlush
        // keeps the file current line by line.
        var writer = new StreamWriter(new FileStream(logPath, FileMode.Create, FileAccess.Write, FileShare.Read), new UTF8Encoding(false))
        {
            AutoFlush = true,
        };

        // Redirecting output requires UseShellExecute to be false.
        var psi = new ProcessStartInfo
        {
            FileName = exePath,
            WorkingDirectory = Path.GetDirectoryName(exePath)!,
            UseShellExecute = false,
            RedirectStandardOutput = true,
            RedirectStandardError = true,
            StandardOutputEncoding = Encoding.UTF8,
            StandardErrorEncoding = Encoding.UTF8,
        };

        var proc = new Process { StartInfo = psi, EnableRaisingEvents = true };
        var session = new GameSession(proc, exePath, logPath, writer);

        // Handlers run on reader threads, so both streams can call OnData concurrently.
        proc.OutputDataReceived += (_, e) => session.OnData(e.Data, fromStderr: false);
        proc.ErrorDataReceived += (_, e) => session.OnData(e.Data, fromStderr: true);
        return session;
    }

    /// <summary>Launch the process, emit the start banner and begin reading + monitoring.</summary>
    public void Begin()
    {
        try
        {
            if (!_proc.Start())
            {
                throw new InvalidOperationException("Failed to start the game process.");
            }
        }
        catch
        {
            // A failed start releases the writer and process here, since the monitor that would
            // normally close them never starts.
            CloseWriter();
            try { _proc.Dispose(); } catch { }
            throw;
        }
        // Set before the banner so listeners see IsRunning as true on the first line.
        _isRunning = true;

        Emit($"==== launch {_exePath} @ {DateTimeOffset.Now:yyyy-MM-dd HH:mm:ss zzz} ====", LogSeverity.Normal);

        // Reading starts only after the banner, so the banner is always the first line written.
        _proc.BeginOutputReadLine();
        _proc.BeginErrorReadLine();
        StartMonitor();
    }

    /// <summary>Synchronous create-and-begin convenience.</summary>
    public static GameSession Start(string exePath, string channel)
    {
        var session = Create(exePath, channel);
        session.Begin();
        return session;
    }

    /// <summary>Forcibly ends the process tree. Safe to call more than once.</summary>
    public void Stop()
    {
        _stopRequested = true;
        try
        {
            // Kill can still race a natural exit; the catch absorbs that.
            if (!_proc.HasExited)
            {
                _proc.Kill(entireProcessTree: true);
            }
        }
        catch
        {
            // Already exited, or access was denied.
        }
    }

    /// <summary>Completes when the process exits, returning its exit code.</summary>
    public async Task<int> WaitForExitAsync(CancellationToken ct = default)
    {
        await _proc.WaitForExitAsync(ct).ConfigureAwait(false);
        return _proc.ExitCode;
    }

    /// <summary>
    /// Only releases the log and the process handle; the process itself is not killed.
    /// </summary>
    public ValueTask DisposeAsync()
    {
        CloseWriter();
        try { _proc.Dispose(); } catch { }
        return ValueTask.CompletedTask;
    }

    private void StartMonitor()
    {
        _monitor = Task.Run(async () =>
        {
            int code = -1;
            try
            {
                await _proc.WaitForExitAsync().ConfigureAwait(false);
                // Waiting again guarantees the last async read of redirected output completes.
                _proc.WaitForExit();
                code = _proc.ExitCode;
            }
            catch
            {
                try { code = _proc.ExitCode; } catch { code = -1; }
            }

            // IsRunning is cleared, the exit banner is written and the file is closed before
            // Exited fires, so handlers see a complete log.
            _isRunning = false;
            Emit($"==== exit code {code} @ {DateTimeOffset.Now:yyyy-MM-dd HH:mm:ss zzz} ====", LogSeverity.Normal);
            CloseWriter();
            // A throwing handler must not fault the monitor task.
            try { Exited?.Invoke(code); } catch { }
        });
    }

    private void OnData(string? data, bool fromStderr)
    {
        // Null marks the end of that stream and is not logged.
        if (data is null)
        {
            return;
        }

        // Engine output has wildly mixed severities, so we colour per LINE.
        Emit(data, LogClassifier.Classify(data, fromStderr));
    }

    private void Emit(string text, LogSeverity severity)
    {
        // The lock serialises stdout and stderr writes and stops writes after close.
        lock (_writeLock)
        {
            if (!_writerClosed)
            {
                try { _writer.WriteLine(text); } catch { }
            }
        }

        // Raised outside the lock on the calling reader or monitor thread, even when the file is
        // already closed.
        LineWritten?.Invoke(new LogLine(text, severity));
    }

    private void CloseWriter()
    {
        lock (_writeLock)
        {
            // Reached from the monitor, a failed Begin and DisposeAsync, so repeat calls must do
            // nothing.
            if (_writerClosed)
            {
                return;
            }

            _writerClosed = true;
            try { _writer.Flush(); _writer.Dispose(); } catch { }
        }
    }
}
