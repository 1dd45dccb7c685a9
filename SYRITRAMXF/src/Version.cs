/*
 * Holds a five-part version number taken from MXF data. Create reads major, minor, patch, build
 * and release as five 16-bit values, in that order, and byte-swaps each one. The constructor
 * builds the display string once, and both ToString and GetHashCode use it. Equals compares the
 * five numbers, and Empty is one shared all-zero instance.
 */
using System;
using System.IO;

namespace SYRITRA.MXF
{
    public class
    Version
    {
        ushort _major;
        ushort _minor;
        ushort _patch;
        ushort _build;
        ushort _release;
        String _string;

        /// <remarks>
        /// Expects a little-endian input stream, MXF data is big-endian so the 
        /// Utilities.Swap* functions are called
        /// </remarks>
        public static Version Create(BinaryReader reader)
        {
            ushort major = reader.ReadUInt16();
            ushort minor = reader.ReadUInt16();
            ushort patch = reader.ReadUInt16();
            ushort build = reader.ReadUInt16();
            ushort release = reader.ReadUInt16();
            // Each value is read little-endian and then swapped, so the big-endian bytes 00 02 are
            // read as 0x0200 and become 2.
            return new Version(Utilities.Swap16(major), Utilities.Swap16(minor), Utilities.Swap16(patch), Utilities.Swap16(build), Utilities.Swap16(release));
        }

        public
        Version(ushort major, ushort minor, ushort patch, ushort build, ushort release)
        {
            _major = major;
            _minor = minor;
            _patch = patch;
            _build = build;
            _release = release;
            // The fields have no setters, so building the string once keeps it in step with the
            // values.
            _string = "Major " + _major + ", Minor " + _minor + ", Patch " + _patch + ", Build " + _build + ", Release " + _release;
        }

        public
        ushort Major { get { return _major; } }

        public
        ushort Minor { get { return _minor; } }

        public
        ushort Patch { get { return _patch; } }

        public
        ushort Build { get { return _build; } }

        public
        ushort Release { get { return _release; } }

        public override bool Equals(object obj)
        {
            // A null argument fails this type test, so Equals returns false for it.
            if (obj is Version)
            {
                Version verobj = obj as Version;
                return (verobj.Major == _major) &&
                       (verobj.Minor == _minor) &&
                       (verobj.Patch == _patch) &&
                       (verobj.Build == _build) &&
                       (verobj.Release == _release);
            }
            return false;
        }


        public override int GetHashCode()
        {
            // The string is made only from the five fields that Equals compares, so equal versions
            // always get equal hash codes.
            return _string.GetHashCode();
        }

        public override string ToString()
        {
            return _string;
        }

        private static Version _empty;

        static
        Version()
        {
            // Calls to Empty return this one instance.
            _empty = new Version(0, 0, 0, 0, 0);
        }

        public static
        Version Empty
        {
            get
            {
                return _empty;
            }
        }
    }
}
