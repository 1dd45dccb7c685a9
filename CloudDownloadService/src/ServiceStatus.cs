/*
 * Lists the service's lifecycle states; Error is the only negative value.
 */
namespace CloudDownloadService
{
    public enum ServiceStatus
    {
        Error = -1,
        NotStarted = 0,
        Running = 1,
        Closed = 2,
        Paused = 3,
        NotConfigured = 4
    }
}
