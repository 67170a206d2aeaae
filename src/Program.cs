using System;
using System.Threading.Tasks;
using Avalonia;
using DeltaLauncher.Services;
using Velopack;

namespace DeltaLauncher;

internal static class Program
{
    [STAThread]
    public static void Main(string[] args)
    {
        // Velopack hook: handles install/update/uninstall lifecycle events when the launcher is
        // running packaged. In dev (`dotnet run`) this returns immediately and we proceed normally.
        // Must run before Avalonia startup so updater invocations stay headless.
        VelopackApp.Build().Run();

        // These are set up before Avalonia starts, so crashes on other threads during startup are
        // also reported.
        InstallCrashHandlers();

        try
        {
            BuildAvaloniaApp().StartWithClassicDesktopLifetime(args);
        }
        catch (Exception ex)
        {
            ErrorReport.Capture("starting the launcher", ex);
            // Rethrow so the process still fails with the original exception after the report.
            throw;
        }
    }

    private static void InstallCrashHandlers()
    {
        AppDomain.CurrentDomain.UnhandledException += (_, e) =>
            ErrorReport.Capture("unhandled exception",
                e.ExceptionObject as Exception ?? new Exception(e.ExceptionObject?.ToString() ?? "unknown"));
        TaskScheduler.UnobservedTaskException += (_, e) =>
        {
            ErrorReport.Capture("unobserved background task exception", e.Exception);
            // After reporting, mark it observed so the runtime treats it as handled.
            e.SetObserved();
        };
    }

    // Avalonia configuration, also used by Avalonia's runtime XAML loader.
    public static AppBuilder BuildAvaloniaApp()
        => AppBuilder.Configure<App>()
            .UsePlatformDetect()
            .With(new X11PlatformOptions { OverlayPopups = true })
            .WithInterFont()
            .LogToTrace();
}
