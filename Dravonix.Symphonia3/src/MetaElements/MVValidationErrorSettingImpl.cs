namespace Dravonix.Symphonia3.MetaElements
{
	using System;
	using Dravonix.Symphonia3.Definition;

	/// <summary>
	/// The concrete lowest level implementation of a validation error setting.
	/// </summary>
	internal sealed class MVValidationErrorSettingImpl : IMVValidationErrorSetting
	{
		/// <summary>
		/// The underlying definition object.
		/// </summary>
		private ValidationErrorSettingDefn vErrorDefn;

		/// <summary>
		/// The error description.
		/// </summary>
		private string vErrDescription;

		/// <summary>
		/// The error description.
		/// </summary>
		/// <value>The error description.</value>
		public string Description
		{
			get { return vErrDescription; }
		}

		/// <summary>
		/// The error number.
		/// </summary>
		/// <value>The error number.</value>
		public ErrorCode ErrorNumber
		{
			get { return vErrorDefn.ErrorNumber; }
		}

		/// <summary>
		/// The error severity.
		/// </summary>
		/// <value>The error severity.</value>
		public ErrorSeverity ErrorSeverity
		{
			get { return vErrorDefn.ErrorSeverity; }
			set
			{
				// Accepted severities are the enum range from Error to Warning inclusive; anything
				// outside throws ArgumentException and leaves the setting unchanged.
				if (value < ErrorSeverity.Error || value > ErrorSeverity.Warning)
				{
					throw new ArgumentException("Invalid error severity");
				}

				// The new severity is written into the shared definition, so it affects every
				// reader of that definition, including parse-time checks.
				vErrorDefn.ErrorSeverity = value;
			}
		}

		#region Internal Constructors

		/// <summary>
		/// Internal constructor.
		/// </summary>
		/// <param name="vErrorDefn">Our underlying definition.</param>
		internal MVValidationErrorSettingImpl(ValidationErrorSettingDefn vErrorDefn)
		{
			this.vErrorDefn = vErrorDefn;
			// The description is copied once at construction; later changes to the definition's
			// description are not seen here.
			this.vErrDescription = vErrorDefn.ErrorDescription;
		}
		#endregion
	}
}
