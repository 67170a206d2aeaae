using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace DeltaLauncher.Models;

/// <summary>The game channel manifest served from the manifest host, so the launcher can diff its current pack
/// against the remote <c>latest</c>.</summary>
public sealed class GameManifest
{
    /// <summary>
    /// String defaults mean a field missing from the JSON reads as "" rather than null.
    /// </summary>
    [JsonPropertyName("channel")] public string Channel { get; set; } = "";
    [JsonPropertyName("os")] public string Os { get; set; } = "";
    /// <summary>The version this manifest describes.</summary>
    [JsonPropertyName("latest")] public string Latest { get; set; } = "";
    /// <summary>Build-relative path of the full-artifact pointer doc — used when a delta apply fails.</summary>
    [JsonPropertyName("fullPath")] public string FullPath { get; set; } = "";
    /// <summary>Build-relative path of the delta pointer doc, or empty when the platform has no delta.</summary>
    [JsonPropertyName("deltaPath")] public string DeltaPath { get; set; } = "";
    /// <summary>Full changelog file URL advertised by the manifest.</summary>
    [JsonPropertyName("changelogUrl")] public string ChangelogUrl { get; set; } = "";
    /// <summary>
    /// A missing "files" array leaves an empty list. The same holds for "deltas".
    /// </summary>
    [JsonPropertyName("files")] public List<ManifestFile> Files { get; set; } = new();
    /// <summary>Per-file zstd delta patches available for this update (empty = use the full artifact).</summary>
    [JsonPropertyName("deltas")] public List<ManifestDelta> Deltas { get; set; } = new();
}
