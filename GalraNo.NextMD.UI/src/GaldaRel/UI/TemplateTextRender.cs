/*
 * Fills placeholder tokens in template text, each written in HTML-escaped form as &lt;%name%&gt;,
 * with values taken from domain objects. The variadic RenderText copies the text into one
 * StringBuilder and replaces the current-time token. It then walks the supplied objects in order
 * and passes the shared builder to every private renderer whose type the object matches. The
 * one-argument RenderText builds sample person, enrollment, location, provider, appointment and
 * configuration objects, takes the practice and enterprise from the session globals, and forwards
 * them all to the variadic overload. Replacements happen in argument order, so when several types
 * fill the same token, the earliest object in the list wins.
 */
namespace GalraNo.GaldaRel.UI
{
	using System;
	using System.Text;
	using System.Collections.Generic;

	using GalraNo.GaldaRel.Guardian;
	using GalraNo.GaldaRel.Practice;
	using GalraNo.GaldaRel.Appointments;

	public sealed class TemplateTextRender
	{
		/// <summary>
		/// Preview overload. It indexes [0] into the sample collections, which each hold exactly
		/// one entry. The option comes after the enrollment in the argument list, so root-address
		/// tokens that RenderEnrollment writes into its image tags are still replaced afterwards.
		/// </summary>
		public static string RenderText(string value)
		{
			// This is stop gap solution till entire code is changed to new schema format.
			NGWebPerson pers = TemplateTextRender.SamplePerson();

			List<ConfigurationOption> lstOptions = new List<ConfigurationOption>();
			// The option's name is the escaped token itself, which is what
			// RenderConfigurationOption compares against.
			ConfigurationOption opt = new ConfigurationOption( string.Empty, string.Empty, "&lt;%root_web_address%&gt;", "https://www.galdarel.example");
			lstOptions.Add(opt);

			return TemplateTextRender.RenderText(value,
				GaldaRelSessionGlobals.Instance.CurrentPractice,
				pers,
				pers.PhoneNumbers[0],
				pers.EmailAddresses[0],
				pers.Addresses[0],
				GaldaRelSessionGlobals.Instance.CurrentEnterprise,
				TemplateTextRender.SampleEnrollment(),
				TemplateTextRender.SampleLocation()[0],
				TemplateTextRender.SampleProviders()[0],
				opt,
				TemplateTextRender.SampleAppointment());
		}


		
		/// <summary>
		/// Null or empty text is returned unchanged. Each object is tested against every type with
		/// separate ifs rather than else-if, so an object matching several types runs each matching
		/// renderer. Null entries are skipped because "is" is false for null.
		/// </summary>
		public static string RenderText(string value, params NGWebObject[] parms)
		{
			if (string.IsNullOrEmpty(value))
				return value;

			System.Text.StringBuilder sb = new StringBuilder(value);

			// Uses the current culture's default date and time format.
			sb.Replace("&lt;%now%&gt;", System.DateTime.Now.ToString());
			foreach(NGWebObject os in parms)
			{
				if(os is ConfigurationOption)	TemplateTextRender.RenderConfigurationOption(ref sb, (ConfigurationOption)os);
				if(os is GaldaRelPractice)	TemplateTextRender.RenderPracticeText(ref sb, (GaldaRelPractice)os);
				if(os is NGWebPerson)	TemplateTextRender.RenderPersonText(ref sb, (NGWebPerson)os);
				if(os is NGWebPersonAddress)TemplateTextRender.RenderAddressText(ref sb, (NGWebPersonAddress) os);
				if (os is NGWebEnrollment)	TemplateTextRender.RenderEnrollment(ref sb, (NGWebEnrollment)os);
				if(os is GaldaRelProvider)	TemplateTextRender.RenderProviderText(ref sb, (GaldaRelProvider)os);
				if(os is GaldaRelEnterprise) RenderEnterpriseText( ref sb, (GaldaRelEnterprise)os);
				if(os is GaldaRelLocation) RenderLocationText(ref sb, (GaldaRelLocation)os );
				if(os is GaldaRelPatient) RenderLegacyGaldaRelPatient(ref sb, (GaldaRelPatient)os );
				if(os is GaldaRelPasswordReset) RenderForgottenPasswordLink(ref sb, (GaldaRelPasswordReset)os );
				if(os is EPMAppointment) RenderAppointmentReminderText(ref sb,(EPMAppointment)os);
				if (os is NGWebAccount) RenderCompletedEnrollment(ref sb, (NGWebAccount)os);

			}
			return sb.ToString();
		}


		/// <summary>
		/// Either accepted name, compared case-insensitively under the current culture, fills both
		/// spellings of the root address token. Any other option name leaves the text untouched.
		/// StringBuilder.Replace itself is case-sensitive, so tokens must match exactly.
		/// </summary>
		private static void RenderConfigurationOption(ref System.Text.StringBuilder b,ConfigurationOption c)
		{

			if(((NGWebObject)c).Name.Equals("&lt;%root_web_address%&gt;",System.StringComparison.CurrentCultureIgnoreCase))	
			{

			    b.Replace("&lt;%root_web_address%&gt;",c.Value);
			   b.Replace("&lt;%RootWebAddress%&gt;",c.Value);

			  }

			if(((NGWebObject)c).Name.Equals("&lt;%RootWebAddress%&gt;",System.StringComparison.CurrentCultureIgnoreCase))	
			{

			  b.Replace("&lt;%root_web_address%&gt;",c.Value);
			  b.Replace("&lt;%RootWebAddress%&gt;",c.Value);

			}


	
		}


		private static void RenderCompletedEnrollment(ref System.Text.StringBuilder b ,NGWebAccount account)
		{
			b.Replace("&lt;%user_name%&gt;",account.UserName);
			

		}


		/// <summary>
		/// Both spellings of the code and expiration tokens are filled, and the date uses the
		/// current culture's default format. Each image token expands to HTML that itself contains
		/// the root address token. That inner token resolves only if a ConfigurationOption is
		/// processed later in the same call.
		/// </summary>
		private static void RenderEnrollment(ref System.Text.StringBuilder sb, NGWebEnrollment enrollment)
		{
			
			sb.Replace("&lt;%EnrollmentCode%&gt;", enrollment.EnrollmentToken);
			sb.Replace("&lt;%enrollment_code%&gt;", enrollment.EnrollmentToken);
			sb.Replace("&lt;%token_epiration%&gt;", enrollment.EnrollmentTokenExpirationDate.ToString());
			sb.Replace("&lt;%token_expiration%&gt;", enrollment.EnrollmentTokenExpirationDate.ToString());
			sb.Replace("&lt;%EnrollmentImage1%&gt;", "<br><br><ul><img src=\"&lt;%root_web_address%&gt;/Images/enrollment_step_1.jpg\"></ul><br><br>");
			sb.Replace("&lt;%EnrollmentImage2%&gt;", "<br><br><ul><img src=\"&lt;%root_web_address%&gt;/Images/enrollment_step_2.jpg\"></ul><br><br>");
			sb.Replace("&lt;%EnrollmentImage3%&gt;", "<br><br><ul><img src=\"&lt;%root_web_address%&gt;/Images/enrollment_step_3.jpg\"></ul><br><br>");
			sb.Replace("&lt;%EnrollmentImage4%&gt;", "<br><br><ul><img src=\"&lt;%root_web_address%&gt;/Images/enrollment_step_4.jpg\"></ul><br><br>");
			sb.Replace("&lt;%EnrollmentMyAccountImage%&gt;", "<br><br><ul><img src=\"&lt;%root_web_address%&gt;/Images/enrollment_myaccount.jpg\"></ul><br><br>");
			sb.Replace("&lt;%EnrollmentMultiPracticeImage%&gt;", "<br><br><ul><img src=\"&lt;%root_web_address%&gt;/Images/enrollment_multipractice.jpg\"></ul><br><br>");
		}

		/// <summary>
		/// Performs the same two replacements as RenderConfigurationOption, but takes the address
		/// string directly instead of checking an option name.
		/// </summary>
		private static void RenderRootWebAddress(ref System.Text.StringBuilder b, string rootWebAddress)
		{
			b.Replace("&lt;%root_web_address%&gt;",rootWebAddress);
			b.Replace("&lt;%RootWebAddress%&gt;",rootWebAddress);
		}

		private static void RenderPracticeText(ref System.Text.StringBuilder b, GaldaRelPractice pract)
		{
			b.Replace("&lt;%practice_name%&gt;",((NGWebObject)pract).Name); 
			b.Replace("&lt;%PracticeName%&gt;",((NGWebObject)pract).Name); 
		}
		


		/// <summary>
		/// ncs_server receives the name of the machine running this code, while machine_name
		/// receives the enterprise's own server name.
		/// </summary>
		private static void RenderEnterpriseText( ref System.Text.StringBuilder b, GaldaRelEnterprise enterprise)
		{
			b.Replace("&lt;%enterprise_name%&gt;",((NGWebObject)enterprise).Name); 
			b.Replace("&lt;%EnterpriseName%&gt;",((NGWebObject)enterprise).Name); 
			b.Replace("&lt;%ncs_server%&gt;",System.Environment.MachineName); 
			b.Replace("&lt;%enterprise_guid%&gt;",((NGWebObject)enterprise).Id);
			b.Replace("&lt;%machine_name%&gt;", enterprise.CommServerMachineName );
			b.Replace("&lt;%client_db_version%&gt;", enterprise.ClientDBVersion );
			b.Replace("&lt;%client_db_name%&gt;", enterprise.ClientDBName );
			b.Replace("&lt;%client_ip_address%&gt;", enterprise.ClientIPAddress );
			b.Replace("&lt;%client_agent_version%&gt;", enterprise.ClientServiceVersion );
			// A new GUID is generated on every render, so two renders of the same template differ
			// here.
			b.Replace("&lt;%id%&gt;", Guid.NewGuid().ToString());
			b.Replace("&lt;%last_poll%&gt;", enterprise.LastPollTime.ToString() );
		}

		/// <summary>
		/// The generic AddressLine1 and AddressLine2 tokens are also filled here. Whichever of
		/// location or person address comes first in the argument list supplies them; in the
		/// preview call the person address comes first.
		/// </summary>
		private static void RenderLocationText(ref System.Text.StringBuilder b, GaldaRelLocation location)
		{
			b.Replace("&lt;%location_name%&gt;",((NGWebObject)location).Name);
			b.Replace("&lt;%LocationName%&gt;",((NGWebObject)location).Name);
			b.Replace("&lt;%LocAddressLine1%&gt;",location.Address.AddressLine1);
			b.Replace("&lt;%LocAddressLine2%&gt;",location.Address.AddressLine2);
			b.Replace("&lt;%AddressLine1%&gt;",location.Address.AddressLine1);
			b.Replace("&lt;%AddressLine2%&gt;",location.Address.AddressLine2);
			b.Replace("&lt;%LocCity%&gt;",location.Address.City);
			b.Replace("&lt;%LocState%&gt;",location.Address.State);
			b.Replace("&lt;%LocZip%&gt;",location.Address.Zip);


			// A ten-character phone such as "2155551212" becomes "(215) 555-1212". Any other
			// length, such as the sample's twelve-character "215-555-1212", is inserted as is.
			if (location.Phone.Length==10 )
			{
				string formattedphone = string.Format( "({0}) {1}-{2}",
					location.Phone.Substring(0,3),
					location.Phone.Substring(3,3),
					location.Phone.Substring(6));
				b.Replace("&lt;%locphone%&gt;",formattedphone);
				b.Replace("&lt;%Locphone%&gt;",formattedphone);
			}
			else 
			{
				b.Replace("&lt;%locphone%&gt;",location.Phone);
				b.Replace("&lt;%Locphone%&gt;",location.Phone);

			}

	}

		private static void RenderProviderText(ref System.Text.StringBuilder b, GaldaRelProvider provider)
		{
			b.Replace("&lt;%provider_name%&gt;",((NGWebObject)provider).Name);
			b.Replace("&lt;%ProviderName%&gt;",((NGWebObject)provider).Name);

		}

		/// <summary>
		/// When the date is null, the token is left in the text for a later object or the final
		/// output. The "f" pattern gives the full date with short time in the current culture.
		/// </summary>
		private static void RenderAppointmentReminderText(ref System.Text.StringBuilder b, EPMAppointment appt)
		{
			if(appt.AppointmentDate != null)
				b.Replace("&lt;%AppointmentDate%&gt;",appt.AppointmentDate.Value.ToString("f"));
		}

		/// <summary>
		/// Besides names, this also rewrites an old terms-and-conditions page path to the new one
		/// whenever a person is rendered.
		/// </summary>
		private static void RenderPersonText(ref System.Text.StringBuilder b, NGWebPerson person)
		{
			b.Replace("&lt;%PatientFirstName%&gt;",person.FirstName);
			b.Replace("&lt;%first_name%&gt;",person.FirstName);
			b.Replace("&lt;%PatientLastName%&gt;",person.LastName);
			b.Replace("&lt;%last_name%&gt;",person.LastName);

			b.Replace("/_App_ASPXPages/Enrollment/DisplayTermAndCondition.aspx", "/Enroll/TermsAndConditions.aspx");		


			// Only the first email is used. Without any email the token stays, so a later legacy
			// patient can still fill it.
			if(person.EmailAddresses != null && person.EmailAddresses.Count > 0)
			{
				b.Replace("&lt;%EmailAddress%&gt;",person.EmailAddresses[0].EmailAddress);
			}


		}

		private static void RenderAddressText(ref System.Text.StringBuilder b, NGWebPersonAddress address)
		{
			b.Replace("&lt;%AddressLine1%&gt;",address.AddressLine1);
			b.Replace("&lt;%address_line_1%&gt;",address.AddressLine1);
			b.Replace("&lt;%AddressLine2%&gt;",address.AddressLine2);
			b.Replace("&lt;%address_line_2%&gt;",address.AddressLine2);
			b.Replace("&lt;%address_line_3%&gt;",address.AddressLine3);
			b.Replace("&lt;%City%&gt;",address.City);
			b.Replace("&lt;%city%&gt;",address.City);
			b.Replace("&lt;%State%&gt;",address.State);
			b.Replace("&lt;%state%&gt;",address.State);
			b.Replace("&lt;%Zip%&gt;",address.ZipCode);
			b.Replace("&lt;%zip%&gt;",address.ZipCode);
			
			b.Replace("&lt;%PatientAddressLine1%&gt;",address.AddressLine1);
			b.Replace("&lt;%PatientAddressLine2%&gt;",address.AddressLine2);

		}

		/// <summary>
		/// Covers the same name and address tokens as the person and address renderers, plus login
		/// and security-question tokens. Whichever matching object comes first in the arguments
		/// fills a shared token.
		/// </summary>
		private static void RenderLegacyGaldaRelPatient(ref System.Text.StringBuilder b, GaldaRelPatient pat)
		{
			b.Replace("&lt;%PatientFirstName%&gt;",pat.FirstName);
			b.Replace("&lt;%first_name%&gt;",pat.FirstName);

			b.Replace("&lt;%PatientLastName%&gt;",pat.LastName);
			b.Replace("&lt;%last_name%&gt;",pat.LastName);
			b.Replace("&lt;%address_line_1%&gt;",pat.AddressLine1);
			b.Replace("&lt;%address_line_2%&gt;",pat.AddressLine2);
			b.Replace("&lt;%City%&gt;",pat.City);
			b.Replace("&lt;%city%&gt;",pat.City);
			b.Replace("&lt;%State%&gt;",pat.State);
			b.Replace("&lt;%state%&gt;",pat.State);
			b.Replace("&lt;%Zip%&gt;",pat.Zip);
			b.Replace("&lt;%zip%&gt;",pat.Zip);
			b.Replace("&lt;%user_name%&gt;",pat.UserName);
			b.Replace("&lt;%security_question%&gt;",pat.SecurityQuestionText);
			b.Replace("&lt;%security_question_answer%&gt;",pat.SecurityQuestionAnswer);

			b.Replace("&lt;%PatientAddressLine1%&gt;",pat.AddressLine1);
			b.Replace("&lt;%PatientAddressLine2%&gt;",pat.AddressLine2);

			// An empty email leaves the token in place rather than blanking it.
			if (!String.IsNullOrEmpty(pat.Email) ) 
				b.Replace("&lt;%EmailAddress%&gt;",pat.Email);


		}

		private static void RenderForgottenPasswordLink(ref System.Text.StringBuilder b, GaldaRelPasswordReset pat)
		{
			b.Replace("&lt;%temp_link%&gt;",pat.TempResetPasswordURL);
		}

		private static NGWebEnrollment SampleEnrollment()
		{
			return new NGWebEnrollment{ EnrollmentToken="123-45-678" };
		}

		/// <summary>
		/// The person is built first so each sample collection can reference it as owner. Each
		/// collection gets one entry, which the preview overload then reads at index 0.
		/// </summary>
		public static NGWebPerson SamplePerson()
		{
			NGWebPerson pers = new NGWebPerson("John","Q.","Public",null,NGWebPerson.GenderType.Male,DateTime.Now,null,null, true, string.Empty, string.Empty);
			pers.Addresses		=	TemplateTextRender.SampleAddresses(pers);
			pers.EmailAddresses	=	TemplateTextRender.SampleEmailAddress(pers);
			pers.PhoneNumbers	=	TemplateTextRender.SamplePhoneNumbers(pers);
			return( pers );
		}

		public static EPMAppointment SampleAppointment()
		{
			return new EPMAppointment{ AppointmentDate = DateTime.Now };
		}

		/// <summary>
		/// The third address line is empty, so address_line_3 renders as an empty string in
		/// previews.
		/// </summary>
		private static NGWebPersonAddressCollection SampleAddresses(NGWebPerson person)
		{
			NGWebPersonAddressCollection coll = new NGWebPersonAddressCollection();
			coll.Add( new NGWebPersonAddress(person, NGWebPersonAddress.AddressType.USAddress, "123 Main Street", "Apartment #2", string.Empty , "Anytown", "PA","12345", "USA"));
			return coll;
		}

		private static NGWebEmailAddressCollection SampleEmailAddress(NGWebPerson person)
		{
			NGWebEmailAddressCollection	coll = new NGWebEmailAddressCollection();
			coll.Add( new NGWebEmailAddress(person, "email@noreply.example", "Primary Email", true));
			return coll;
		}

		private static NGWebPhoneNumberCollection SamplePhoneNumbers(NGWebPerson person)
		{
			NGWebPhoneNumberCollection coll = new NGWebPhoneNumberCollection();
			coll.Add( new NGWebPhoneNumber(person, "12155551212", string.Empty, NGWebPhoneNumber.PhoneType.Unknown, "Test Phone number"));
			return coll;
		}

		private static GaldaRelProvidersCollection SampleProviders()
		{
			GaldaRelProvidersCollection coll = new GaldaRelProvidersCollection();
			coll.Add( new GaldaRelProvider(Guid.NewGuid().ToString(), "Test", "Provider", "M.","Test Description"));
			return coll;
		}

		/// <summary>
		/// The location is tied to the session's current practice. Its phone keeps dashes, so
		/// RenderLocationText inserts it without reformatting.
		/// </summary>
		private static GaldaRelLocationCollection SampleLocation()
		{
			GaldaRelLocationCollection coll = new GaldaRelLocationCollection();
			BaseLocation addr = new BaseLocation("5552 Main Street","Suite 101","PA","Horsham","18901","USA", "Montgomery");
	
			coll.Add( new GaldaRelLocation(
				Guid.NewGuid().ToString(),
				"Test Location", GaldaRelSessionGlobals.Instance.CurrentPractice,
				addr));
			coll[0].Phone= "215-555-1212";
			return coll;
		}






	}

}
