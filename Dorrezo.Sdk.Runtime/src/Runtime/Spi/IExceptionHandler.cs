using System;

namespace Dorrezo.Sdk.Runtime.Spi
{
	/// <summary>
	/// Exception that implements this interface can be enriched with 
	/// additional information by an exception handler service. 
	/// </summary>
	public interface IExceptionHandler
	{
		/// <summary>
		/// Handles the exception in the given context. The implementing class is responsible for passing 
		/// a liable exception ot the caller.
		///  
		/// </summary>
		/// <param name="ex">The occurred exception at runtime.</param>
		/// <returns>An Exception thatThe returned exception does not have to be the same as the given <see cref="Exception"/>.
		/// The passed <paramref name="ex"/> may therefore be enriched with additional 
		/// <see cref="Exception"/> instances. This is especially useful when implementing an UI specific 
		/// layer style on top of the facade. Such a layer can convert possibly generic <see cref="Exception"/> 
		/// instances into application specific <see cref="Exception"/> instances that end user 
		/// application code is expecting. If there are no additional exceptions to pass to the caller, the
		/// same <see cref="Exception"/> instance that was originally passed to the <see cref="IExceptionHandler"/>
		/// must be returned.<paramref name="ex"/> contains the liable exception to pass up to the caller.
		/// The exception handler may originally been passed to this handler. 
		/// to the caller.</returns>
		Exception HandleException(Exception ex);
	}
}
