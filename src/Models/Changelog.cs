using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace DeltaLauncher.Models;

/// <summary>Changelog shown in the Changelog tab: each published game version's release notes.</summary>
public sealed class Changelog
{
    /// <summary>
    /// A JSON document without "releases" leaves this as an empty list rather than null.
    /// </summary>
    [JsonPropertyName("releases")] public List<ChangelogRelease> Releases { get; set; } = new();
}
