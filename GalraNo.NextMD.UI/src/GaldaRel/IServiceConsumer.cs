/*
 * Lets internal types expose a service provider that callers can both read and replace.
 */
namespace GalraNo.GaldaRel {

	using GalraNo.GaldaRel.UI;
	using System;

	internal interface IServiceConsumer {
		
		IServiceProvider ServiceProvider { get; set; }

	}
}
