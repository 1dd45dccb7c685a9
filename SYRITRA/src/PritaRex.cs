namespace SYRITRA
{

	
	public class PritaRex
	{
		
		private string mKey;
		
		#region " Properties "
		
		public string Key {
			get { return mKey; }
			set { mKey = value; }
		}
		#endregion
		
		#region " Constructors "
		
		public PritaRex(string Key)
		{
			this.Key = Key;
		}
		
		#endregion

		#region " Methods "

		/// <summary>
		/// Method that encrypts plainText into cipherText
		/// </summary>
		public string Encrypt(string plainText)
		{
			string cipherText;

			//Convert texts into bytes
			byte[] plainTextBytes = System.Text.Encoding.UTF8.GetBytes(plainText);

			//Convert key into bytes
			System.Text.UnicodeEncoding objUnicode = new System.Text.UnicodeEncoding();

			byte[] keyByte = objUnicode.GetBytes(this.mKey);

			//Initialize RijndaelManaged class
			System.Security.Cryptography.RijndaelManaged objRijndael = new System.Security.Cryptography.RijndaelManaged();

			//Initialize streams for encryption
			System.IO.MemoryStream msEncrypt = new System.IO.MemoryStream();

			System.Security.Cryptography.CryptoStream csEncrypt = new System.Security.Cryptography.CryptoStream(msEncrypt, objRijndael.CreateEncryptor(keyByte, keyByte), System.Security.Cryptography.CryptoStreamMode.Write);

			//Write plainText to the encryption stream
			csEncrypt.Write(plainTextBytes, 0, plainTextBytes.Length);

			csEncrypt.FlushFinalBlock();

			//Closed streams and get result
			byte[] result = msEncrypt.ToArray();

			msEncrypt.Close();
			csEncrypt.Close();

			cipherText = System.Convert.ToBase64String(result);

			return cipherText;
		}

		/// <summary>
		/// Method that decrypts cipherText into plainText
		/// </summary>
		public string Decrypt(string cipherText)
		{
			System.Security.Cryptography.CryptoStream csDecrypt;
			int DecryptedValueCount;

			//Convert texts into bytes
			byte[] cipherTextBytes = System.Convert.FromBase64String(cipherText);

			//Convert key into bytes
			System.Text.UnicodeEncoding objUnicode = new System.Text.UnicodeEncoding();

			byte[] keyByte = objUnicode.GetBytes(this.mKey);

			//Initialize RijndaelManaged class
			System.Security.Cryptography.RijndaelManaged objRijndael = new System.Security.Cryptography.RijndaelManaged();

			//Initialize streams for decryption
			System.IO.MemoryStream msDecrypt = new System.IO.MemoryStream(cipherTextBytes);

			csDecrypt = new System.Security.Cryptography.CryptoStream(msDecrypt, objRijndael.CreateDecryptor(keyByte, keyByte), System.Security.Cryptography.CryptoStreamMode.Read);

			//Assign a buffer one byte larger than the ciphertext
			byte[] plainTextBytes = new byte[cipherTextBytes.Length + 1];

			DecryptedValueCount = csDecrypt.Read(plainTextBytes, 0, plainTextBytes.Length);

			msDecrypt.Close();
			csDecrypt.Close();

			string plainText = System.Text.Encoding.UTF8.GetString(plainTextBytes, 0, DecryptedValueCount);

			return plainText;
		}

		#endregion

	}
}
