/*
 * Turns one ChangelogRelease into the markdown the changelog window shows. The constructor builds
 * a level-two heading from the version and an optional date. It then adds a body of
 * blank-line-separated blocks: the trimmed summary first, then the New and Fixes sections. Within
 * a section, items starting with ** stand alone as paragraphs and the rest become bullets. Each
 * run of consecutive bullets is kept together as one block.
 */
using System.Collections.Generic;
using DeltaLauncher.Models;

namespace DeltaLauncher.ViewModels;

/// <summary>
/// One release shown in the changelog window: the heading plus the pre-composed markdown body
/// for the specialized changelog document.
/// </summary>
public sealed class ChangelogReleaseVm
{
    public string Version { get; }

    /// <summary>Markdown shown for this release in the changelog.</summary>
    public string Markdown { get; }

    /// <summary>Markdown for this release, without the entry heading.</summary>
    public string BodyMarkdown { get; }

    public ChangelogReleaseVm(ChangelogRelease r)
    {
        Version = r.Version;
        var heading = string.IsNullOrEmpty(r.Date) ? "## v" + r.Version : "## v" + r.Version + " — " + r.Date;
        BodyMarkdown = BuildBody(r);
        // With no summary and no non-empty items the body is empty, and Markdown is just the
        // heading with no trailing blank lines.
        Markdown = BodyMarkdown.Length == 0 ? heading : heading + "\n\n" + BodyMarkdown;
    }

    private static string BuildBody(ChangelogRelease r)
    {
        var blocks = new List<string>();
        if (!string.IsNullOrWhiteSpace(r.Summary))
            blocks.Add(r.Summary.Trim());
        AppendSection(blocks, "New", r.New);
        AppendSection(blocks, "Fixes", r.Fixes);
        return string.Join("\n\n", blocks);
    }

    private static void AppendSection(List<string> blocks, string title, IEnumerable<string> items)
    {
        var sectionBlocks = new List<string>();
        var bullets = new List<string>();
        // Joins pending bullets with single newlines so they render as one list. It is called
        // before each standalone item and once at the end, which keeps the items in order.
        void FlushBullets()
        {
            if (bullets.Count == 0) return;
            sectionBlocks.Add(string.Join("\n", bullets));
            bullets.Clear();
        }

        foreach (var item in items)
        {
            var text = (item ?? "").Trim();
            // Null and blank items are dropped. For items a, **B**, c this yields the blocks "*
            // a", "**B**", "* c".
            if (text.Length == 0) continue;
            if (IsBigFeature(text))
            {
                FlushBullets();
                sectionBlocks.Add(text);
            }
            else
            {
                bullets.Add("* " + text);
            }
        }
        FlushBullets();

        // A section whose items are all null or blank adds no heading at all.
        if (sectionBlocks.Count == 0) return;
        blocks.Add("#### " + title);
        blocks.AddRange(sectionBlocks);
    }

    private static bool IsBigFeature(string text)
        => text.StartsWith("**", System.StringComparison.Ordinal);
}
