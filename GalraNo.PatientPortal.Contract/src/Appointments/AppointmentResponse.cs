/*
 * Carries an appointment response between service and client and pairs each property with a
 * snake_case column name through the Column attribute. Each public property is a plain get/set
 * over its own private field, with no validation or defaulting, so whatever a caller or the
 * serializer sets is returned as is. Identifiers are non-nullable Guids, while most timestamps are
 * nullable DateTime values.
 */
using System.Runtime.Serialization;

using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Appointments
{
   /// <summary>
   /// The XML namespace is the one shared by the other portal contracts; changing it changes the
   /// element names clients and services expect, so both sides must agree.
   /// </summary>
   [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
   public class AppointmentResponse : IExtensibleDataObject
   {

      /// <summary>
      /// Holds data members received from a sender that knows more members than this class, so they
      /// are written back out on the next serialization instead of being lost.
      /// </summary>
      private ExtensionDataObject extensionDataField;

      public ExtensionDataObject ExtensionData
      {
         get { return this.extensionDataField; }
         set { this.extensionDataField = value; }
      }

      /// <summary>
      /// Unset Guid fields read as Guid.Empty, not null, so code testing for a missing id compares
      /// with Guid.Empty; the bool and int fields likewise default to false and 0.
      /// </summary>
      private System.Guid AppointmentResponseIdField;

      private System.Guid AppointmentIdField;

      private string MessageField;

      /// <summary>
      /// SuggestedDate and the other nullable DateTime fields start as null, which stays distinct
      /// from any real date value, including DateTime.MinValue.
      /// </summary>
      private System.Nullable<System.DateTime> SuggestedDateField;

      private System.Guid SuggestedOnlineIdField;

      private System.Guid SuggestedNxLocationIdField;

      private string OriginatorField;

      private System.Nullable<System.DateTime> TransmittedWhenField;

      private System.Nullable<System.DateTime> ResponseTimestampField;

      private System.Nullable<System.DateTime> ReadWhenField;

      private bool IsDeletedField;

      private System.Nullable<System.DateTime> CreateTimestampField;

      private string NxCreatedByField;

      private System.Nullable<System.DateTime> ModifyTimestampField;

      private string NxModifiedByField;

      private int ImhFormIdField;

      private System.Guid ProxyIdField;

      private System.Guid EpmApptIdField;

      /// <summary>
      /// The two name strings sit beside the matching ids SuggestedOnlineId and
      /// SuggestedNxLocationId; nothing here keeps an id and its name in step, so setting one
      /// leaves the other as it was.
      /// </summary>
      private string SuggestedOnlineIdNameField;

      private string SuggestedNxLocationNameField;

      /// <summary>
      /// DataMember sets no Name or Order, so the wire name is the property name and members are
      /// written in alphabetical order; renaming a property changes the contract even when its
      /// column name stays.
      /// </summary>
      [Column("apt_response_id")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public System.Guid AppointmentResponseId
      {
         get { return this.AppointmentResponseIdField; }
         set { this.AppointmentResponseIdField = value; }
      }

      [Column("appointment_id")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public System.Guid AppointmentId
      {
         get { return this.AppointmentIdField; }
         set { this.AppointmentIdField = value; }
      }

      [Column("message")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public string Message
      {
         get { return this.MessageField; }
         set { this.MessageField = value; }
      }

      [Column("suggested_date")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public System.Nullable<System.DateTime> SuggestedDate
      {
         get { return this.SuggestedDateField; }
         set { this.SuggestedDateField = value; }
      }

      [Column("suggested_online_id")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public System.Guid SuggestedOnlineId
      {
         get { return this.SuggestedOnlineIdField; }
         set { this.SuggestedOnlineIdField = value; }
      }

      [Column("suggested_nx_location_id")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public System.Guid SuggestedNxLocationId
      {
         get { return this.SuggestedNxLocationIdField; }
         set { this.SuggestedNxLocationIdField = value; }
      }

      [System.Runtime.Serialization.DataMemberAttribute()]
      [Column("originator")]
      public string Originator
      {
         get { return this.OriginatorField; }
         set { this.OriginatorField = value; }
      }

      [System.Runtime.Serialization.DataMemberAttribute()]
      [Column("transmitted_when")]
      public System.Nullable<System.DateTime> TransmittedWhen
      {
         get { return this.TransmittedWhenField; }
         set { this.TransmittedWhenField = value; }
      }

      [System.Runtime.Serialization.DataMemberAttribute()]
      [Column("response_timestamp")]
      public System.Nullable<System.DateTime> ResponseTimestamp
      {
         get { return this.ResponseTimestampField; }
         set { this.ResponseTimestampField = value; }
      }

      [Column("read_when")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public System.Nullable<System.DateTime> ReadWhen
      {
         get { return this.ReadWhenField; }
         set { this.ReadWhenField = value; }
      }

      /// <summary>
      /// Here the property and column names differ (IsDeleted and delete_ind); only the Column
      /// string ties them together.
      /// </summary>
      [Column("delete_ind")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public bool IsDeleted
      {
         get { return this.IsDeletedField; }
         set { this.IsDeletedField = value; }
      }

      [Column("create_timestamp")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public System.Nullable<System.DateTime> CreateTimestamp
      {
         get { return this.CreateTimestampField; }
         set { this.CreateTimestampField = value; }
      }

      [Column("nx_created_by")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public string NxCreatedBy
      {
         get { return this.NxCreatedByField; }
         set { this.NxCreatedByField = value; }
      }

      [Column("modify_timestamp")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public System.Nullable<System.DateTime> ModifyTimestamp
      {
         get { return this.ModifyTimestampField; }
         set { this.ModifyTimestampField = value; }
      }

      [Column("nx_modified_by")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public string NxModifiedBy
      {
         get { return this.NxModifiedByField; }
         set { this.NxModifiedByField = value; }
      }

      /// <summary>
      /// ImhFormId is an int, so an unset form id reads as 0 rather than null.
      /// </summary>
      [Column("imh_form_id")]
      [System.Runtime.Serialization.DataMemberAttribute()]
      public int ImhFormId
      {
         get { return this.ImhFormIdField; }
         set { this.ImhFormIdField = value; }
      }

      /// <summary>
      /// ProxyId and EpmApptId are Guid like the other ids, so absent values arrive as Guid.Empty.
      /// </summary>
      [System.Runtime.Serialization.DataMemberAttribute()]
      [Column("proxy_id")]
      public System.Guid ProxyId
      {
         get { return this.ProxyIdField; }
         set { this.ProxyIdField = value; }
      }

      [System.Runtime.Serialization.DataMemberAttribute()]
      [Column("epm_appt_id")]
      public System.Guid EpmApptId
      {
         get { return this.EpmApptIdField; }
         set { this.EpmApptIdField = value; }
      }

      [System.Runtime.Serialization.DataMemberAttribute()]
      [Column("suggested_online_id_name")]
      public string SuggestedOnlineIdName
      {
         get { return this.SuggestedOnlineIdNameField; }
         set { this.SuggestedOnlineIdNameField = value; }
      }

      [System.Runtime.Serialization.DataMemberAttribute()]
      [Column("suggested_nx_location_name")]
      public string SuggestedNxLocationName
      {
         get { return this.SuggestedNxLocationNameField; }
         set { this.SuggestedNxLocationNameField = value; }
      }
   }
}
