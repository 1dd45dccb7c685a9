namespace JalnoTra
{
	/// <summary>
	/// Summary description for MediaType.
	/// </summary>
	public enum MediaType
	{
		/// <summary>
		/// These numbers go to the database as the item type, so existing values must not change.
		/// </summary>
		PlayList = 1,
		VideoClip = 2,
		Play = 3
	}
	public enum NewItemLocation
	{
		Before,
		After
	}

}
