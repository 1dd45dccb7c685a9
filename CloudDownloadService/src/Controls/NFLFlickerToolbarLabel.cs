namespace CloudDownloadService.Controls
{
    /// <summary>The flicker label under its other name (014's status bar names it so).</summary>
    public class NFLFlickerToolbarLabel : SYRITRAFlickerToolbarLabel
    {
    }
}
