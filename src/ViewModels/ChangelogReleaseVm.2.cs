using System.Collections.Generic;
using DeltaLauncher.Models;

namespace DeltaLauncher.ViewModels;

/// <summary>One section of the changelog page.</summary>
public sealed class ChangelogReleaseVm
{
    /// <summary>Release version (e.g. 1.0.0).</summary>
    public string Version { get; }

    /// <summary>Full section markdown: version heading plus optional summary + NEW/FIXES bullets.</summary>
    public string Markdown { get; }

    /// <summary>Notes under the heading — empty when the release has no summary, new items or fixes.</summary>
    public string BodyMarkdown { get; }

    public ChangelogReleaseVm(ChangelogRelease r)
    {
        Version = r.Version;
        var heading = string.IsNullOrEmpty(r.Date) ? "## v" + r.Version : "## v" + r.Version + " — " + r.Date;
        BodyMarkdown = BuildBody(r);
        // With no body, the heading stands alone and has no trailing blank lines.
        Markdown = BodyMarkdown.Length == 0 ? heading : heading + "\n\n" + BodyMarkdown;
    }

    private static string BuildBody(ChangelogRelease r)
    {
        var blocks = new List<string>();
        if (!string.IsNullOrWhiteSpace(r.Summary)) blocks.Add(r.Summary.Trim());
        AppendSection(blocks, "New", r.New);
        AppendSection(blocks, "Fixes", r.Fixes);
        return string.Join("\n\n", blocks);
    }

    private static void AppendSection(List<string> blocks, string title, IEnumerable<string> items)
    {
        var sectionBlocks = new List<string>();
        var bullets = new List<string>();

        void FlushBullets()
        {
            if (bullets.Count == 0) return;
            sectionBlocks.Add(string.Join("\n", bullets));
            bullets.Clear();
        }

        // Bold items become standalone paragraphs; plain items collect into bullet runs, keeping
        // their original order around each bold item.
        foreach (var raw in items)
        {
            // Null or whitespace-only items are dropped, so a list holding only blanks yields no
            // section.
            var item = (raw ?? "").Trim();
            if (item.Length == 0) continue;
            if (IsBigFeature(item))
            {
                // The pending bullets are written out first, so the list ends before the paragraph
                // instead of absorbing it.
                FlushBullets();
                sectionBlocks.Add(item);
            }
            else
                bullets.Add("* " + item);
        }

        FlushBullets();
        // A section with no usable items gets no heading at all.
        if (sectionBlocks.Count == 0) return;
        blocks.Add("#### " + title);
        blocks.AddRange(sectionBlocks);
    }

    /// <summary>
    /// Ordinal matching: any item opening with two asterisks counts, even when it is not fully
    /// bold.
    /// </summary>
    private static bool IsBigFeature(string text) => text.StartsWith("**", System.StringComparison.Ordinal);
}
