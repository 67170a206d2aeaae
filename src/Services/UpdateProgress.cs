namespace DeltaLauncher.Services;

/// <summary>
/// Progress reported by the update path.
/// </summary>
/// <param name="Phase">Short label for the current step.</param>
/// <param name="Fraction">0..1 for the current sub-operation, or -1 when indeterminate.</param>
/// <param name="Detail">Optional secondary line.</param>
public sealed record UpdateProgress(string Phase, double Fraction = -1, string? Detail = null);
