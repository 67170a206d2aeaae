using System;
using System.Linq;
using System.Reflection;

namespace DeltaLauncher.Services;

/// <summary>
/// Build-time secrets that must never be committed to the repo.
/// The token is read from the <c>DELTA_UPLOAD_TOKEN</c> environment variable,
/// falling back to the <c>UploadToken</c> assembly metadata attribute baked in
/// at build time.
/// </summary>
internal static class BuildSecrets
{
    /// <summary>
    /// Resolved at first access: env var first (CI/runtime override), then
    /// assembly metadata baked in at build time. Empty string if unset.
    /// </summary>
    public static readonly string UploadToken = ReadToken();

    public static bool HasUploadToken => !string.IsNullOrEmpty(UploadToken);

    private static string ReadToken()
    {
        var env = Environment.GetEnvironmentVariable("DELTA_UPLOAD_TOKEN");
        // A whitespace-only variable falls through to the metadata; otherwise surrounding
        // whitespace is trimmed.
        if (!string.IsNullOrWhiteSpace(env)) return env.Trim();

        var attr = typeof(BuildSecrets).Assembly
            .GetCustomAttributes<AssemblyMetadataAttribute>()
            .FirstOrDefault(a => a.Key == "UploadToken");
        // A missing attribute or a null value gives an empty string, so HasUploadToken reports
        // false.
        return attr?.Value ?? "";
    }
}
