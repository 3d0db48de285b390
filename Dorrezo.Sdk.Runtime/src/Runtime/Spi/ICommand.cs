namespace Dorrezo.Sdk.Runtime.Spi
{
	/// <summary>
	/// All core services of the LSC use the command model. Commands are small classes that
	/// can be executed by invoking its run method, ICommand interface is the contract to
	/// honour that allows framework to use command model to implement services of the LSC.
	/// </summary>
	public interface ICommand 
	{
		/// <summary>
		/// invoke run method of a command implementation class to execute the command.
		/// </summary>
		void Run();
	}
}
