/*
 * Holds one overlay in memory: an ID, a frame, a duration and image bytes, tied to a media item.
 * WriteXml emits it as an Overlay element with the ID as an attribute and the image
 * Base64-encoded, and ReadXmlNode reads back that same layout. ReadXmlNode leaves the media item
 * ID untouched, so the caller sets it through the internal setter.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml;

namespace JalnoTra {
    /// <summary>
    /// Summary description for Overlay.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), Guid("20036EFA-99CA-4820-83BF-7ECC96C299A9"), ComVisible(true)]
    public class OverlayMemory : MarshalByRefObject {
        private int m_ID;

        public int ID {
            get { return m_ID; }
            internal set { m_ID = value; }
        }


        private int m_MediaItemID;
        internal int MediaItemID { set { m_MediaItemID = value; } }
        /// <summary>
        /// -1 marks a frame or duration that has not been set, which is what the parameterless
        /// constructor leaves.
        /// </summary>
        private int m_Frame = -1;
        private int m_Duration = -1;
        private byte[] m_Image;

        public int Frame {
            get { return m_Frame; }
            set {
                try {
                    m_Frame = value;
                }
                catch (Exception exc) {
                    throw exc;
                }
            }
        }
        public int Duration {
            get { return m_Duration; }
            set {
                try {
                    m_Duration = value;
                }
                catch (Exception exc) {
                    throw exc;
                }
            }
        }
        /// <summary>
        /// Sets the Overlay
        /// </summary>
        public byte[] Image {
            get { return m_Image; }
            set {
                try {
                    m_Image = value;
                }
                catch (Exception exc) {
                    throw exc;
                }
            }
        }
        public OverlayMemory() {

        }
        public OverlayMemory(int overlayID, int frame, int duration, byte[] image, int mediaItemID) {
            m_ID = overlayID;
            m_Frame = frame;
            m_Duration = duration;
            m_Image = image;
            m_MediaItemID = mediaItemID;
        }
        internal void WriteXml(XmlWriter xml) {
            xml.WriteStartElement("Overlay");
            xml.WriteAttributeString("ID", m_ID.ToString());
            xml.WriteElementString("Frame", m_Frame.ToString());
            xml.WriteElementString("Duration", m_Duration.ToString());
            // An image must be set before writing, because Base64 conversion of a null array
            // throws.
            xml.WriteElementString("Image", Convert.ToBase64String(m_Image));
            xml.WriteEndElement();
        }
        internal void ReadXmlNode(XmlNode node) {
            // A missing ID attribute or child element throws NullReferenceException, and
            // non-numeric text throws FormatException, possibly after earlier fields were already
            // set.
            ID = int.Parse(node.Attributes["ID"].InnerText);
            m_Frame = int.Parse(node["Frame"].InnerText);
            m_Duration = int.Parse(node["Duration"].InnerText);
            m_Image = Convert.FromBase64String(node["Image"].InnerText);
        }
    }
}
