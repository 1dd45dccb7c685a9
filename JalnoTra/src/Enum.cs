/*
 * Nests two permission enums, Rights and RightTypes, inside one class.
 */
using System;
namespace JalnoTra{

	public class Enum{
           public enum Rights {
            NotSet = 0,
            Allow = 1,
            Deny = 2
        }

        public enum RightTypes {
            Read = 0,
            Edit = 1,
            /// <summary>
            /// Value 2 is skipped, so no RightTypes member has it.
            /// </summary>
            Create = 3,
            Delete = 4,
            ModifyPermissions = 5
        }
		public Enum(){
		}
	}

}
