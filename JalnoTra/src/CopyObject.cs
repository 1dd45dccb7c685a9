using System;
using System.Reflection;

namespace JalnoTra{
	/// <summary>
	/// CopyObject is used by the MediaPlayList to make copies of MediaItem objects.
	/// </summary>
	internal class CopyObject{
		public CopyObject(){}

		/// <summary>
		/// Used to copy public properties and values from one object to another of the same type.
		/// </summary>
		/// <param name="source"></param>
		/// <param name="dest"></param>
		public static void CopyPublicProperties(Object source, Object dest){
            Type sourceType = source.GetType();
            Type destType = dest.GetType();

            foreach (PropertyInfo pi in sourceType.GetProperties()) {
                PropertyInfo destPI = destType.GetProperty(pi.Name);
                if (destPI == null) {
                    throw new Exception(destType.Name + " does not have property " + pi.Name + " to copy from " + sourceType.Name + " " + pi.Name);
                }
                if (destPI.CanWrite) {
                    if (pi.CanWrite) {
                        // The value is assigned by reference, so reference-typed properties end up
                        // shared by source and dest.
                        pi.SetValue( dest, pi.GetValue( source, null ), null );
                    }
                    else {
                        throw new Exception( "Property " + pi.Name );
                    }
                }
            }
		}
	}

}
