namespace CloudDownloadService
{
    /// <summary>Whether the cloud store answers.</summary>
    public enum ApiGatewayStatus
    {
        OK = 0,
        NoResonse = 1
    }
}
