/*
 * Flattens a ModelState entry's error messages into one comma-separated string; for example, "A"
 * and "B" become "A, B".
 */
using System.Linq;
using System.Web.Mvc;
using GalraNo.Hie.Core.Extensions;


namespace GalraNo.Hie.Gateway.Administration.Utils
{
	public static class ErrorHelper
	{
		public static string GetErrors(this ModelState modelState)
		{
			var errors = modelState.Errors.Select(error => error.ErrorMessage).ToArray();

			return errors.Join(", ").Trim();
		}
	}
}
