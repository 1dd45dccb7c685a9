/*
 * Holds an error's numeric code, description and source, fixed at construction and readable only
 * within the assembly.
 */
namespace JalnoTra{
	/// <summary>
	/// Summary description for ErrorCode.
	/// </summary>
	internal class ErrorCode{
		int m_ErrorCodeID;
		string m_ErrorDescription;
		string m_Source;
		
		internal ErrorCode(int errorCodeID, string errorDescription, string source) {
			m_ErrorCodeID = errorCodeID;
			m_ErrorDescription = errorDescription;
			m_Source = source;
		}
		
		internal int ErrorCodeID {
			get { return m_ErrorCodeID;}
		}
		
		internal string ErrorDescription {
			get { return m_ErrorDescription;}
		}
		
		internal string Source {
			get { return m_Source;}
		}
	}

}
