/*
 * Two NUnit fixtures build a plan-of-care list holding one referral entry, restrict the CCDA
 * output to the PlanOfCare section, and check the third cell of the section's rendered table. Each
 * overrides SetupIRem to add its data after the shared base setup, and postact to read the cell
 * after the base post-act step. The first fixture leaves the description, provider and timeframe
 * out and expects the cell to be empty. The second fills them in and expects the referral labels
 * to appear.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
	using System;
	using System.Collections;
	using NUnit.Framework;
	using GalraNo.Core;
	using GalraNo.Interfaces.Common;

	public class When_plan_of_care_when_using_referral_subClass_with_empty_details : When_using_CCDAPlanOfCareFormatter
	{
		/// <summary>
		/// Taken once per fixture instance and sent in HL7 date/time form as the plan date; no test
		/// checks it.
		/// </summary>
		private readonly DateTime dateTime = DateTime.Now;

		private string referralDetails;

		protected override void SetupIRem ()
		{
			base.SetupIRem ();

			// add values to <plan of care>
			var planRoot = IRem.CreateNode ("planOfCareList");
			var plan = planRoot.AddChild ("planOfCare");
			// The description is empty and no referToProvider or timeFrame values are set, which
			// is the case this fixture tests.
			plan.SetNodeValue ("description", "");
			plan.SetNodeValue ("date", Utils.FormatHl7DateTime (dateTime));

			// add values to <base>
			plan.SetNodeValue ("subClass", "referral");
			plan.SetNodeValue ("actSubClass", "referral");
			plan.SetNodeValue ("actStatus", "ordered");
			plan.SetNodeValue ("actClass", "REFR");
			plan.SetNodeValue ("actMood", "ordered");

			plan.SetNodeValue ("id", "567");

			// Limits content selection to the PlanOfCare section, so SectionNode is the
			// plan-of-care section.
			this.AgentInfo.Options ["CDA_Content_Selection_Filter"] = new NGValue (new ArrayList { "PlanOfCare" });
		}

		public override void postact ()
		{
			base.postact ();

			// The path's td[3] is 1-based, so it reads the third cell of the row.
			referralDetails = this.SectionNode.GetNodeValue ("text/table/tbody/tr/td[3]");
		}

		[Test]
		public void Should_not_create_referral_details ()
		{
			Assert.IsEmpty (referralDetails);
		}
	}

	public class When_plan_of_care_when_using_referral_subClass_with_all_details : When_using_CCDAPlanOfCareFormatter
	{
		private readonly DateTime dateTime = DateTime.Now;

		private string referralDetails;

		protected override void SetupIRem ()
		{
			base.SetupIRem ();

			// add values to <plan of care>
			var planRoot = IRem.CreateNode ("planOfCareList");
			var plan = planRoot.AddChild ("planOfCare");

			plan.SetNodeValue ("description", "Referral");
			plan.SetNodeValue ("date", Utils.FormatHl7DateTime (dateTime));

			// add values to <base>
			plan.SetNodeValue ("subClass", "referral");
			plan.SetNodeValue ("actSubClass", "referral");
			plan.SetNodeValue ("actStatus", "ordered");
			plan.SetNodeValue ("actClass", "REFR");
			plan.SetNodeValue ("actMood", "ordered");

			// Provider name, address, phone and timeframe supply the data behind the three labels
			// checked below.
			plan.SetNodeValue ("referToProvider/name/lastName", "Test");
			plan.SetNodeValue ("referToProvider/contactInfo/address/addr1", "Addres");
			plan.SetNodeValue ("referToProvider/contactInfo/address/city", "city");
			plan.SetNodeValue ("referToProvider/contactInfo/work/number", "123456");
			plan.SetNodeValue ("timeFrame", "1/1/2001 to 2/2/2012");

			plan.SetNodeValue ("id", "567");

			this.AgentInfo.Options ["CDA_Content_Selection_Filter"] = new NGValue (new ArrayList { "PlanOfCare" });
		}

		public override void postact ()
		{
			base.postact ();

			referralDetails = this.SectionNode.GetNodeValue ("text/table/tbody/tr/td[3]");
		}

		[Test]
		public void Should_create_referral_details ()
		{
			// Only checks that each label is present, not their order; a null cell would throw
			// NullReferenceException instead of failing the assertion.
			Assert.IsTrue (referralDetails.IndexOf ("Referred To:") != -1);
			Assert.IsTrue (referralDetails.IndexOf ("Ordered:") != -1);
			Assert.IsTrue (referralDetails.IndexOf ("Appointment date/timeframe:") != -1);
		}
	}
}
