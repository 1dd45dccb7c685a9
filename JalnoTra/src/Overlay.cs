/*
 * Overlay holds one frame, duration and image for a media item, and each property setter writes
 * the whole overlay back through Data.SaveOverlay with the current user's ID. The Overlays
 * collection saves a new overlay when it is added and keys it by ID. WriteXml and ReadXmlNode
 * carry Frame, Duration and a Base64 image to and from XML.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml;

namespace JalnoTra {
    /// <summary>
    /// Summary description for Overlay.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), Guid("30036EFA-99CA-4820-83BF-7ECC96C299A9"), ComVisible(true)]
    public class Overlay : MarshalByRefObject {
        /// <summary>
        /// An ID of 0 marks an overlay that has not been saved yet; only code in this assembly can
        /// change it.
        /// </summary>
        private int m_ID;

        public int ID {
            get { return m_ID; }
            internal set { m_ID = value; }
        }


        private int m_MediaItemID;
        /// <summary>
        /// Write-only; the stored value is passed to every save and stays 0 after the parameterless
        /// constructor.
        /// </summary>
        internal int MediaItemID { set { m_MediaItemID = value; } }
        /// <summary>
        /// Frame and duration stay at -1 until they are set, loaded or read from XML.
        /// </summary>
        private int m_Frame = -1;
        private int m_Duration = -1;
        private byte[] m_Image;

        public int Frame {
            get { return m_Frame; }
            set {
                try {
                    // The field changes before the save, so if SaveOverlay throws, the new value
                    // is kept.
                    m_Frame = value;
                    // New overlays (ID 0) are not saved when Frame changes; they are saved when
                    // added to Overlays.
                    if (m_ID != 0) {
                        Data.SaveOverlay( this, m_MediaItemID, MediaPlayListManager.ThisUser.ID );
                    }
                }
                catch( Exception exc ) {
                    throw exc;
                }
            }
        }
        public int Duration {
            get { return m_Duration; }
            set {
                try {
                    m_Duration = value;
                    if (m_ID != 0) {
                       Data.SaveOverlay( this, m_MediaItemID, MediaPlayListManager.ThisUser.ID);
                    }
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
            // Unlike Frame and Duration, setting Image saves even when the ID is 0.
            set {
                try {
                    m_Image = value;
                    Data.SaveOverlay(this, m_MediaItemID, MediaPlayListManager.ThisUser.ID);
                }
                catch (Exception exc) {
                    throw exc;
                }
            }
        }
        public Overlay() {

        }
        /// <summary>
        /// Overlays.Load builds each overlay from a database row with this constructor.
        /// </summary>
        public Overlay( int overlayID, int frame, int duration, byte[] image, int mediaItemID) {
            m_ID = overlayID;
            m_Frame = frame;
            m_Duration = duration;
            m_Image = image;
            m_MediaItemID = mediaItemID;
        }
        internal void WriteXml( XmlWriter xml ) {
            xml.WriteStartElement( "Overlay" );
            xml.WriteAttributeString( "ID", m_ID.ToString() );
            xml.WriteElementString( "Frame", m_Frame.ToString() );
            xml.WriteElementString( "Duration", m_Duration.ToString() );
            // A null image is written as an empty Base64 string.
            xml.WriteElementString( "Image", Convert.ToBase64String( m_Image ?? new byte[0] ) );
            xml.WriteEndElement();
        }
        /// <summary>
        /// The ID attribute is not read, so an imported overlay keeps ID 0 until it is saved.
        /// </summary>
        internal void ReadXmlNode( XmlNode node ) {
            // A missing child element makes the indexer return null and the read throw, and
            // int.Parse throws on non-numeric text.
            m_Frame = int.Parse( node["Frame"].InnerText );
            m_Duration = int.Parse( node["Duration"].InnerText );
            m_Image = Convert.FromBase64String( node["Image"].InnerText );
        }
    }
}
