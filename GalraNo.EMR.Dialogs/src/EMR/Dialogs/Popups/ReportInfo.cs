/*
 * Builds a plain-text summary of one medication refill request and files it as an email on a
 * patient chart. CreatePatientEmail reads the request and its pharmacy, looks up the current user
 * and the prescriber, writes an approval or denial line, and appends it all to the shared msReport
 * builder. It then hands that builder to AddEmailToChart. The ids given to the constructor are
 * shared by every call: the practice id filters the user lookup, and the person and encounter ids
 * place the email on the chart. Small helpers format dates, phone numbers and provider names.
 */
using System;
using System.Text;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Engine.EHR.Email;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.EMR.Data;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Popups
{
public class ReportInfo
{
/// <summary>
/// Report text written by CreatePatientEmail and read by AddEmailToChart; it is shared through this
/// field rather than passed as an argument.
/// </summary>
private StringBuilder msReport = new StringBuilder();
/// <summary>
/// Used as a query parameter in the user lookup and passed as a string to the email engine.
/// </summary>
private int miUserID = -100;
        private string msEnterpriseID = String.Empty;
        private string msPracticeID = String.Empty;
        private string msPersonID = String.Empty;
        private string msEncounterID = String.Empty;
        private string msProviderID = String.Empty;

public ReportInfo(string EnterpriseID, string PracticeID, string PersonID, string EnounterID, int UserID, string ProviderID)
{
    msEnterpriseID = EnterpriseID;
    msPersonID = PersonID;
    msPracticeID = PracticeID;
    miUserID = UserID;
    msEncounterID = EnounterID;
    msProviderID = ProviderID;
}

/// <summary>
/// Reorders an eight-character year-month-day string into month/day/year: characters 5-6, then 7-8,
/// then 1-4. Null input or any other length gives an empty string.
/// </summary>
private string DateString(string date)
{
    try
    {
        if (date == null) return "";
        date = date.Trim();
        if (date.Length != 8)return "";
        string strDate = string.Format("{1}{0}{2}{0}{3}", "/", date.Substring(4, 2),
        date.Substring(6, 2),
        date.Substring(0, 4));
        return strDate;
    }
    catch (Exception)
    {
        return date;
    }
}

        /// <summary>
        /// A ten-character value becomes "(555) 123-4567" from "5551234567", and a seven-character
        /// value becomes "123-4567". Any other length gives an empty string. Null input fails at
        /// Trim and comes back unchanged as null.
        /// </summary>
        public string PhoneString(string phone)
{
    try
    {
        phone = phone.Trim();
        string sz = string.Empty;
        if (phone.Length == 10)
        {
            sz = string.Format("({0}) {1}-{2}",
            phone.Substring(0, 3),
            phone.Substring(3, 3),
            phone.Substring(6, 4));
        }
        else if (phone.Length == 7)
        {
            sz = string.Format("{0}-{1}",
            phone.Substring(0, 3),
            phone.Substring(3, 4));
        }
        return sz;
    }
    catch (Exception)
    {
        return phone;
    }
}

/// <summary>
/// Joins the address parts and adds a ", " only before parts that are not empty; the phone follows
/// after three spaces and is formatted by PhoneString. A null zip, second line, city, state or
/// phone throws, and the catch returns just the first line.
/// </summary>
private string AddressString(string strAddress1, string strAddress2, string strCity, string strState, string strZip, string strPhone)
{
    try
    {
        string strZip1 = string.Empty;
        // "123456789" becomes "12345-6789"; five-digit or other zips pass through unchanged.
        if (strZip.Length == 9)
        {
            strZip1 = string.Format("{0}-{1}",
            strZip.Substring(0, 5),
            strZip.Substring(5, 4));
        }
        else
        {
            strZip1 = strZip;
        }
        string strAddress = string.Format("{0}{1}{2}{3}{4}{5}",
        strAddress1,
        strAddress2.Length > 0 ? ", " + strAddress2 : "",
        strCity.Length > 0 ? ", " + strCity : "",
        strState.Length > 0 ? ", " + strState : "",
        strZip1.Length > 0 ? " " + strZip1 : "",
        strPhone.Length > 0 ? "   " + PhoneString(strPhone) : ""
        );
        return strAddress;
    }
    catch (Exception)
    {
        return strAddress1;
    }
}

/// <summary>
/// Count numbers both the report heading and the email subject. RefillQuantity is read only when
/// Approved is true, and Reason only when it is false. Returns the id from AddEmailToChart.
/// </summary>
public string CreatePatientEmail(string RequestID, bool Approved, string RefillQuantity, enumSureScriptsDenyReason Reason, string Notes, int Count)
{
    string strDateFormat = "MM/dd/yyyy hh:mm tt";
    string strMedication = string.Empty;
    string strSig = string.Empty;
    string strQuantity = string.Empty;
    string strDaySupply = string.Empty;
    string strRefills = string.Empty;
    string strLastFill = string.Empty;
    string strNotesFromPharmacy = string.Empty;
    string strWorkflowTaskID = string.Empty;
    DateTime dtCreateTimestamp = new DateTime();
    string strRequestingNCPDPID = string.Empty;
    string strPharmacyName = string.Empty;
    string strPharmacyAddress1 = string.Empty;
    string strPharmacyCity = string.Empty;
    string strPharmacyState = string.Empty;
    string strPharmacyZip = string.Empty;
    string strPharmacyPhone = string.Empty;
    string LastName = string.Empty;
    string FirstName = string.Empty;
    string RespondingProvider = string.Empty;
    string PrescriberName = string.Empty;

    // The left join still returns the request row when its pharmacy id has no match among the
    // joined pharmacy tables.
    using (DatabaseClient dataClient = new DatabaseClient(InstanceMgr.ProcessInstance))
    {
        StringBuilder sbSql = new StringBuilder();
        sbSql.Append(" SELECT r.request_med, r.sig, r.requested_amount, r.days_supply, r.req_refill_qty ");
        sbSql.Append(" , r.last_fill_date, r.notes, r.workflow_task_id, r.requesting_ncpdp_id ");
        sbSql.Append(" , r.rx_request_name, r.create_timestamp, p.ncpdp_id, p.name, p.address_line_1 ");
        sbSql.Append(" , p.city, p.state, p.zip, p.phone ");
        sbSql.Append(" FROM rx_refill_request r LEFT JOIN ");
        // Derived table p takes the pharmacy master columns through the helper under alias pm. It
        // keeps only pharmacies linked through the xref table to a row in the erx pharmacy master,
        // which supplies the ncpdp_id join key.
        sbSql.AppendFormat(" (select erxpm.ncpdp_id, {0} ", GalraNo.EMR.Data.Medication.PharmacyDataDbHelper.GetPharmacyMstrColumnsForSELECT("pm"));
        sbSql.Append(" from pharmacy_mstr pm inner join ");
        sbSql.Append(" erx_pharmacy_xref px on pm.pharmacy_id = px.pharmacy_id inner join ");
        sbSql.Append(" erx_pharmacy_mstr erxpm on erxpm.ncpdp_id = px.ncpdp_id) p ");
        sbSql.Append(" ON p.ncpdp_id = r.requesting_ncpdp_id ");
        sbSql.Append(" WHERE r.request_id = requestid; ");
        using (SmartDataTable dt = new SmartDataTable(sbSql.ToString(), dataClient, new SmartParam("requestid", RequestID)))
        {
            // This check only warns; the first row is read afterwards either way.
            if (dt.Count != 1)
            {
                Utility.ShowMessageBox(string.Format("Exactly one refill request record was not found.\r\nCount={0}", dt.Count.ToString()), "Creating Patient Email", MessageBoxIcon.Warning);
            }
            // Values are copied into locals so the table and connection can be disposed before the
            // report is built.
            strMedication = dt[0]["request_med"].GetString();
            strSig = dt[0]["sig"].GetString();
            strQuantity = dt[0]["requested_amount"].GetString();
            strDaySupply = dt[0]["days_supply"].GetString();
            strRefills = dt[0]["req_refill_qty"].GetString();
            strLastFill = dt[0]["last_fill_date"].GetString();
            strNotesFromPharmacy = dt[0]["notes"].GetString();
            strWorkflowTaskID = dt[0]["workflow_task_id"].GetString();
            dtCreateTimestamp = dt[0]["create_timestamp"].GetDateTime();
            strRequestingNCPDPID = dt[0]["requesting_ncpdp_id"].GetString();
            strPharmacyName = dt[0]["name"].GetString();
            strPharmacyAddress1 = dt[0]["address_line_1"].GetString();
            strPharmacyCity = dt[0]["city"].GetString();
            strPharmacyState = dt[0]["state"].GetString();
            strPharmacyZip = dt[0]["zip"].GetString();
            strPharmacyPhone = dt[0]["phone"].GetString();
        }
    }
    // The report builder is a field, so it is emptied here and each call files only its own
    // request section. The user and prescriber lookups run while it is empty.
    msReport.Length = 0;
    if (msReport.Length == 0)
    {
        using (DatabaseClient dataClient1 = new DatabaseClient(InstanceMgr.ProcessInstance))
        {
            string ProviderID = string.Empty;
            string RelationshipDesc = string.Empty;
            // The left joins keep a user who has no provider link. The practice filter keeps links
            // for this practice or links with no practice. Only the first row is used when several
            // remain.
            using (SmartDataTable dtUser = new SmartDataTable("SELECT DISTINCT u.last_name, u.first_name, u.provider_id, r.relationship_desc FROM user_mstr u left join user_provider_xref x on u.user_id = x.user_id AND (x.practice_id = p02 OR x.practice_id IS NULL) left join user_provider_relationship r on  x.relationship_id = r.relationship_id WHERE u.user_id = p01", dataClient1, new SmartParam("p01", miUserID), new SmartParam("p02", msPracticeID)))
            {
                if (dtUser.Count > 0)
                {
                    LastName = dtUser[0]["last_name"].GetString();
                    FirstName = dtUser[0]["first_name"].GetString();
                    ProviderID = dtUser[0]["provider_id"].GetString();
                    RelationshipDesc = dtUser[0]["relationship_desc"].GetString().ToUpper();
                }
            }
            // A Responding Provider line is added only when the user's own provider link has the
            // relationship SELF, compared in upper case.
            if (!string.IsNullOrEmpty(ProviderID) && RelationshipDesc == "SELF")
            {
                RespondingProvider = this.GetProviderName(ProviderID);
            }
            // An empty provider id leaves the name blank, but the Prescriber Name line is still
            // written. An exception from GetProviderName leaves this method before any email is
            // added.
            if (!string.IsNullOrEmpty(msProviderID))
            {
                PrescriberName = this.GetProviderName(msProviderID);
            }
        }
    }
    {
        string Approval = string.Empty;
        string Detail = string.Empty;
        // RefillQuantity counts every dispense, so one is taken off for the first fill. "3" gives
        // "1 fill with 2 refills", "2" gives "1 fill with 1 refill", and "1" or "0" gives "1 fill
        // with no refills". Text that does not parse stays as the trimmed input.
        if (Approved)
        {
            Approval = "APPROVED";
            Detail = RefillQuantity.Trim();
            try
            {
                int iFill = int.Parse(Detail);
                iFill--;
                if (iFill > 0)
                {
                    Detail = "1 fill with " + iFill + " refill" + (iFill > 1 ? "s" : "");
                }
                else
                {
                    Detail = "1 fill with no refills";
                }
            }
            catch
            {
            }
        }
        else
        {
            Approval = "DENIED";
            // Any "..." is removed from the denial description before it goes in parentheses.
            Detail = Utility.GetRefillDenialDescription(Reason).Replace("...", "");
        }
        // The layout is a heading, user and prescriber lines, a pharmacy block, a prescription
        // block, and a final status line such as "APPROVED (1 fill with 2 refills)".
        this.msReport.Append("Medication Renewal Request-" + Count + "\r\n");
        // Time is the local clock when the report is built, while Request Date is the request's
        // stored create timestamp. With hh and tt both use a 12-hour clock.
        this.msReport.AppendFormat("Time: {0}\r\n", DateTime.Now.ToString(strDateFormat));
        this.msReport.AppendFormat("User: {0}, {1}\r\n", LastName, FirstName);
        this.msReport.AppendFormat("Prescriber Name: {0}\r\n", PrescriberName);
        if (!string.IsNullOrEmpty(RespondingProvider))
        {
            this.msReport.AppendFormat("Responding Provider: {0}\r\n", RespondingProvider);
        }
        this.msReport.Append("\r\n");
        this.msReport.Append("Pharmacy\r\n");
        this.msReport.AppendFormat("{0}\r\n", strPharmacyName);
        this.msReport.AppendFormat("{0}\r\n", strPharmacyAddress1);
        this.msReport.AppendFormat("{0}, {1} {2}\r\n", strPharmacyCity, strPharmacyState, strPharmacyZip);
        // A pharmacy phone that is not seven or ten characters prints as a blank line.
        this.msReport.AppendFormat("{0}\r\n", PhoneString(strPharmacyPhone));
        this.msReport.Append("\r\n");
        this.msReport.Append("Prescription\r\n");
        this.msReport.AppendFormat("Request Date: {0}\r\n", dtCreateTimestamp.ToString(strDateFormat));
        this.msReport.AppendFormat("Prescription: {0}\r\n", strMedication);
        this.msReport.AppendFormat("SIG: {0}\r\n", strSig);
        this.msReport.AppendFormat("Quantity: {0}\r\n", strQuantity);
        this.msReport.AppendFormat("Days supply: {0}\r\n", strDaySupply);
        this.msReport.AppendFormat("Refills: {0}\r\n", strRefills);
        // A last fill date that is not eight characters prints blank.
        this.msReport.AppendFormat("Last filled: {0}\r\n", this.DateString(strLastFill));
        this.msReport.AppendFormat("Notes from Pharmacy: {0}\r\n", strNotesFromPharmacy);
        this.msReport.AppendFormat("Notes to Pharmacy: {0}\r\n", Notes);
        this.msReport.AppendFormat("{0} ({1})\r\n", Approval, Detail);
        // The report for this request is filed as a single email.
        return this.AddEmailToChart(Count);
    }
}

/// <summary>
/// Returns an empty string without sending anything when the report is empty. Otherwise it adds one
/// email whose subject matches the report heading, using the stored enterprise, practice, user,
/// person and encounter ids. Any failure is thrown again as a MedicationRenewalDbHelperException
/// whose message includes the original message; the original exception is not attached.
/// </summary>
private string AddEmailToChart(int Count)
{
    string Email_id = String.Empty;
    try
    {
        if (msReport.Length > 0)
        {

            EmailEngine email = new EmailEngine(msEnterpriseID, msPracticeID, miUserID.ToString());

            Email_id = email.Add("Medication Renewal Request-" + Count, msReport, msPersonID, msEncounterID).ToString();
        }
    }
    catch (Exception ex)
    {
        throw new MedicationRenewalDbHelper.MedicationRenewalDbHelperException("An error was encountered while attempting to create an email.\r\n\r\n" + ex.Message);
    }

    return Email_id;
}

/// <summary>
/// Builds "Last, First Middle, Degree", leaving out the middle name and the degree when they are
/// empty. For example, ("Lee", "Ann", "", "MD") gives "Lee, Ann, MD".
/// </summary>
private string GetFormattedName(string LastName, string FirstName, string MiddleName, string Degree)
{
    string name = string.Empty;

    if (string.IsNullOrEmpty(MiddleName))
    {
        name = LastName + ", " + FirstName;
    }
    else
    {
        name = LastName + ", " + FirstName + " " + MiddleName;
    }

    if (!string.IsNullOrEmpty(Degree))
    {
        name = name + ", " + Degree;
    }

    return name;
}

/// <summary>
/// A non-empty description is used as the whole name in place of the formatted one. The middle name
/// is passed as empty, so it never appears.
/// </summary>
private string GetProviderName(string ProviderID)
{
    string name = string.Empty;

    using (DatabaseClient dataClient = new DatabaseClient(InstanceMgr.ProcessInstance))
    {
        using (SmartDataTable dt = new SmartDataTable("select first_name, last_name, degree, description from provider_mstr where provider_id = p01",
        dataClient,
        new SmartParam("p01", ProviderID)))
        {
            // Zero or several provider rows throw, and the exception reaches the caller of
            // CreatePatientEmail.
            if (dt.Count != 1)
            {
                throw new MedicationRenewalDbHelper.MedicationRenewalDbHelperException("Exactly one user master record was not found.\r\nProviderID=" + ProviderID + "\r\nCount=" + dt.Count.ToString());
            }

            if (string.IsNullOrEmpty(dt[0]["description"].GetString()))
            {
                name = GetFormattedName(dt[0]["last_name"].GetString(), dt[0]["first_name"].GetString(), string.Empty, dt[0]["degree"].GetString());
            }
            else
            {
                name = dt[0]["description"].GetString();
            }
        }
    }

    return name;
}
}
}
