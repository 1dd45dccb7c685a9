namespace CloudDownloadService.Controls
{
    /// <summary>The flicker label under its other name (CalmeTia's status bar names it so).</summary>
    public class NFLFlickerToolbarLabel : SYRITRAFlickerToolbarLabel
    {
    }
}
