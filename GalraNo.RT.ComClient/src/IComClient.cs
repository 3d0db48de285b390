namespace GalraNo.RT.ComClient
{
	/// <summary>
	/// COM contract of the Outbox. No caller uses the Outbox through it, so it declares no members.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(true)]
	public interface IComClient
	{
	}
}
