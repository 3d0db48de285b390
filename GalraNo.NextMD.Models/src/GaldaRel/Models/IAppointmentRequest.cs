/*
 * Contract for an appointment request screen. Changes in the provider, message type, location,
 * practice and person selections go out as events carrying ids. Node lists, location details,
 * instructions and the request type come in through set-only properties. The reason and the
 * preferred and alternate day and time windows are read back as raw strings, so any parsing is up
 * to the reader.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Models
{
    public interface IAppointmentRequest : IPresenterMessage
    {
        event EventOnRoutingNodeIndexChanged OnProviderIndexChanged;
        event EventOnRoutingNodeIndexChanged OnMessageTypeIndexChanged;
        /// <summary>
        /// Location changes carry the message category id as well as the location id.
        /// </summary>
        event EventOnLocationNodeIndexChanged OnLocationIndexChanged;
        event evtListItemSelected OnListItemSelected;
        event EventOnDropdownIndexChanged OnPracticeIndexChanged;
        event EventOnDropdownIndexChanged OnPersonIndexChanged;
        GaldaRelRoutingNode[] ProviderNodes { set; }
        GaldaRelRoutingNode[] MessageTypeNodes { set; }
        GaldaRelRoutingNode[] LocationNodes { set; }
        NGWebNameValuePair[] MakeAppointmentFor { set;}
        NGWebNameValuePair[] NumberOfResult { set; }
        /// <summary>
        /// IsRealTime and AppointmentRequestType share the GaldaRelAppointmentRequestType type but
        /// are separate setters.
        /// </summary>
        GaldaRelAppointmentRequestType IsRealTime { set; }
        string EventId { set; }
        bool IsProviderClass { set; }
        string EPMResourceId { set; }
        ApptInstruction AppointmentInstruction { set; }
        GaldaRelAppointmentRequestType AppointmentRequestType { set; }
        string LocationAddress { set; }
        string LocationHours { set; }
        string AppointmentReason { get; }
        string[] PriorityList { set; }
        string[] AppointmentForList { set; }
        string PreferredStartTime { get; }
        string PreferredEndTime { get; }
        string PreferredStartDay { get; }
        string PreferredEndDay { get; }
        string AlternateStartTime { get; }
        string AlternateEndTime { get; }
        string AlternateStartDay { get; }
        string AlternateEndDay { get; }
		  string LastRequestedProviderId { set; }
        string LastRequestedMsgCategoryId { set; }
        string LastRequestedLocationId { set; }
    }
}
