// Stands in for the Windows 7 Multitouch library: this machine has no touch digitizer.
namespace Windows7.Multitouch
{
    public class Handler
    {
        public static class DigitizerCapabilities
        {
            public static bool IsMultiTouchReady => false;
        }
    }
}
