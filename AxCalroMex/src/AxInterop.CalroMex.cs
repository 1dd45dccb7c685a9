/*
 * Defines argument classes and handler delegates for events of a hosted control: full-screen
 * visibility change, message text, metadata, and four mouse events. Each argument class only
 * copies its constructor parameters into public fields of the same names, with no checks. Each
 * delegate takes an object sender and exactly one of these classes, so a raiser builds the
 * matching argument object and passes it to the handler.
 */
namespace AxCalroMex
{
    using System.Security.Permissions;
    using System.Windows.Forms;

    /// <summary>
    /// Carries the new full-screen visibility as a single flag; the class has no base type, so it
    /// is not an EventArgs.
    /// </summary>
    public class _ICalroMexAxEvents_FullScreenVisibilityChangedEvent
    {
        /// <summary>
        /// Public and writable, so any handler can change the value that later handlers read.
        /// </summary>
        public bool visible;

        public _ICalroMexAxEvents_FullScreenVisibilityChangedEvent(bool visible)
        {
            this.visible = visible;
        }
    }

    public class _ICalroMexAxEvents_MessageEvent
    {
        /// <summary>
        /// Stored as given; the constructor does not check for null or empty text.
        /// </summary>
        public string msg;

        public _ICalroMexAxEvents_MessageEvent(string msg)
        {
            this.msg = msg;
        }
    }

    public class _ICalroMexAxEvents_MetadataEvent
    {
        public CalroMex.Metadata metadata;

        public _ICalroMexAxEvents_MetadataEvent(CalroMex.Metadata metadata)
        {
            this.metadata = metadata;
        }
    }

    /// <summary>
    /// Fields are declared as height, mkflags, width, x, y, but the constructor takes mkflags, x,
    /// y, width, height; for example, arguments (flags, 10, 20, 300, 200) give x 10, y 20, width
    /// 300 and height 200.
    /// </summary>
    public class _ICalroMexAxEvents_MouseButtonDownEvent
    {
        public int height;
        public CalroMex.MouseKeys mkflags;
        public int width;
        public int x;
        public int y;

        public _ICalroMexAxEvents_MouseButtonDownEvent(CalroMex.MouseKeys mkflags, int x, int y, int width, int height)
        {
            this.mkflags = mkflags;
            this.x = x;
            this.y = y;
            this.width = width;
            this.height = height;
        }
    }

    /// <summary>
    /// Same five fields and constructor order as the button-down arguments.
    /// </summary>
    public class _ICalroMexAxEvents_MouseButtonUpEvent
    {
        public int height;
        public CalroMex.MouseKeys mkflags;
        public int width;
        public int x;
        public int y;

        public _ICalroMexAxEvents_MouseButtonUpEvent(CalroMex.MouseKeys mkflags, int x, int y, int width, int height)
        {
            this.mkflags = mkflags;
            this.x = x;
            this.y = y;
            this.width = width;
            this.height = height;
        }
    }

    /// <summary>
    /// Same layout again, so these mouse classes can be filled the same way.
    /// </summary>
    public class _ICalroMexAxEvents_MouseDblClkEvent
    {
        public int height;
        public CalroMex.MouseKeys mkflags;
        public int width;
        public int x;
        public int y;

        public _ICalroMexAxEvents_MouseDblClkEvent(CalroMex.MouseKeys mkflags, int x, int y, int width, int height)
        {
            this.mkflags = mkflags;
            this.x = x;
            this.y = y;
            this.width = width;
            this.height = height;
        }
    }

    /// <summary>
    /// Same layout, used for pointer movement rather than a button action.
    /// </summary>
    public class _ICalroMexAxEvents_MouseMoveEvent
    {
        public int height;
        public CalroMex.MouseKeys mkflags;
        public int width;
        public int x;
        public int y;

        public _ICalroMexAxEvents_MouseMoveEvent(CalroMex.MouseKeys mkflags, int x, int y, int width, int height)
        {
            this.mkflags = mkflags;
            this.x = x;
            this.y = y;
            this.width = width;
            this.height = height;
        }
    }

    /// <summary>
    /// Each handler receives the plain argument object rather than unpacked values.
    /// </summary>
    public delegate void _ICalroMexAxEvents_FullScreenVisibilityChangedEventHandler(object sender, _ICalroMexAxEvents_FullScreenVisibilityChangedEvent e);

    public delegate void _ICalroMexAxEvents_MessageEventHandler(object sender, _ICalroMexAxEvents_MessageEvent e);

    public delegate void _ICalroMexAxEvents_MetadataEventHandler(object sender, _ICalroMexAxEvents_MetadataEvent e);

    public delegate void _ICalroMexAxEvents_MouseButtonDownEventHandler(object sender, _ICalroMexAxEvents_MouseButtonDownEvent e);

    public delegate void _ICalroMexAxEvents_MouseButtonUpEventHandler(object sender, _ICalroMexAxEvents_MouseButtonUpEvent e);

    public delegate void _ICalroMexAxEvents_MouseDblClkEventHandler(object sender, _ICalroMexAxEvents_MouseDblClkEvent e);

    /// <summary>
    /// Pairs with the move arguments; its signature matches the other mouse handlers except for the
    /// argument type.
    /// </summary>
    public delegate void _ICalroMexAxEvents_MouseMoveEventHandler(object sender, _ICalroMexAxEvents_MouseMoveEvent e);
}
