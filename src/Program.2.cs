using System;
using System.Threading.Tasks;
using Avalonia;
using Avalonia.Logging;
using DeltaLauncher.Services;
using Velopack; 

namespace DeltaLauncher;

internal static class Program
{
    [STAThread]
    public static void Main(string[] args)
    {
        // Velopack runs first so its install, update and uninstall hooks are handled before any
        // crash handler or window exists.
        VelopackApp.Build().Run();
        InstallCrashHandlers();
        // A startup failure is reported and then rethrown, so the process still ends with the
        // original exception.
        try { BuildAvaloniaApp().StartWithClassicDesktopLifetime(args); }
        catch (Exception ex) { ErrorReport.Capture("starting the launcher", ex, null); throw; }
    }

    /// <summary>Report anything that escapes — otherwise it just kills the launcher silently.</summary>
    private static void InstallCrashHandlers()
    {
        // ExceptionObject need not be an Exception, so any other object is wrapped by its text.
        AppDomain.CurrentDomain.UnhandledException += (_, e) =>
            ErrorReport.Capture("unhandled exception", e.ExceptionObject as Exception
                ?? new Exception(e.ExceptionObject?.ToString() ?? "unknown"), null);
        TaskScheduler.UnobservedTaskException += (_, e) =>
        {
            ErrorReport.Capture("unobserved background task exception", e.Exception, null);
            e.SetObserved();      // an abandoned task fault logs but must not kill the launcher
        };
    }

    /// <summary>
    /// Avalonia's design-time tooling also calls this, so it must stay public and free of side
    /// effects.
    /// </summary>
    public static AppBuilder BuildAvaloniaApp()
        => AppBuilder.Configure<App>()
            .UsePlatformDetect()
            .WithInterFont()
            .With(new Avalonia.X11PlatformOptions { OverlayPopups = true })
            .LogToTrace(LogEventLevel.Warning);
}
