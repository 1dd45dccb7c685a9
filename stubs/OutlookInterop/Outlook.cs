// Stands in for Microsoft Outlook's automation interface (Microsoft.Office.Interop.Outlook): builds the mail item
// and, on Display, shows it in a window for the user to read; nothing is sent.
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0 }
    public enum OlBodyFormat { olFormatHTML = 2 }

    public class Application
    {
        /// <summary>
        /// itemType is ignored and a new MailItem always comes back, whereas Outlook creates an
        /// item of the requested type.
        /// </summary>
        public object CreateItem(OlItemType itemType)
        {
            return new MailItem();
        }
    }

    public class ApplicationClass : Application
    {
    }

    public class Recipients
    {
        internal readonly List<string> Names = new List<string>();

        public void Add(string name)
        {
            Names.Add(name);
        }
    }

    public class MailItem
    {
        public Recipients Recipients { get; } = new Recipients();
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public OlBodyFormat BodyFormat { get; set; }

        public void Display()
        {
            var text = new TextBox
            {
                Multiline = true, ReadOnly = true, Dock = DockStyle.Fill, ScrollBars = ScrollBars.Vertical,
                Text = "To: " + string.Join("; ", Recipients.Names) + "\r\nSubject: " + Subject + "\r\n\r\n" + Body
            };
            var window = new Form { Text = Subject, ClientSize = new Size(480, 320) };
            window.Controls.Add(text);
            window.Show();
        }
    }
}
