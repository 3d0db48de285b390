/*
 * Handles replying, forwarding and attachments for the communication form, all through the message
 * held in m_Message. Reply and forward build a new message from the current one, copy sender and
 * profile fields across, switch the form to replying mode and redraw it with MessageToForm. A
 * later step turns off patient and report recipient commands when the parent message is a patient
 * communication. The attachment handlers open a picker or file dialog, turn each chosen object
 * into a GaldaRelCommAttachment through the AddToAttachments overloads, append it to
 * m_Message.Attachments and redraw. Grid rows link back to attachments through their Tag, and
 * removal only sets IsDeleted.
 */
using System;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.Xml;

using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.UI.Properties;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Templates;

namespace GalraNo.GaldaRel.UI
{
  /// <summary>
  /// Summary description for frmCommunications.
  /// </summary>
  internal partial class frmCommunications : FormBase
  {


    /// <summary>
    /// Gives the text for the grid's type column. Templates and IMH forms each have their own
    /// resource string. File attachments use the type name that
    /// UtilityFunctions.FileTypeForExtension returns for the path's extension. The six
    /// document-like types share one string. Any enum value not listed here returns string.Empty.
    /// </summary>
    private string GetAttachmentTypeName( GaldaRelCommAttachment attachment )
    {
      string retVal = string.Empty;

      switch( attachment.AttachmentType )
      {
        case GaldaRelCommAttachmentType.GaldaRelTemplate:
          retVal = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelCommAttachmentType_GaldaRelTemplate;
          break;
        case GaldaRelCommAttachmentType.IMHForm:
          retVal = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelCommAttachmentType_IMHForm;
          break;
        case GaldaRelCommAttachmentType.FileAttachment:
          try
          {
            // A file attachment with no path falls back to the generic file attachment text, and
            // so does one whose extension lookup returns empty.
            if ( string.IsNullOrEmpty( attachment.AttachmentPath ) )
            {
              retVal = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelCommAttachmentType_FileAttachment;
            }
            else
            {
              retVal = UtilityFunctions.FileTypeForExtension( System.IO.Path.GetExtension( attachment.AttachmentPath ) );
              if ( string.IsNullOrEmpty( retVal ) )
              {
                retVal = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelCommAttachmentType_FileAttachment;
              }
            }
          }
          catch
          {
            // Any exception from the extension lookup also ends here, so the grid still gets a
            // label rather than an error.
            retVal = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelCommAttachmentType_FileAttachment;
          }
          break;
        case GaldaRelCommAttachmentType.Document:
        case GaldaRelCommAttachmentType.CrystalReport:
        case GaldaRelCommAttachmentType.PatientEMail:
        case GaldaRelCommAttachmentType.Image:
        case GaldaRelCommAttachmentType.ICSImage:
        case GaldaRelCommAttachmentType.PatientEducation:
          retVal = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelCommAttachmentType_Document;
          break;
      }
      return retVal;
    }






    #region Private Event Handlers

    /// <summary>
    /// Loads the proxy, the original message's patient and all recipients over one database
    /// connection, then composes the reply. Errors while loading are swallowed, so the reply goes
    /// ahead with whatever was loaded. After that it follows the same steps as m_btnReply_Click,
    /// except that it leaves the attachments button as it is.
    /// </summary>
    private void ReplyMessage()
    {
      try
      {
        using ( ClientDatabaseConnection connection = new ClientDatabaseConnection() )
        {
          FetchProxy( connection, this.m_Message );
          FetchOriMsgPatient( connection, this.m_Message );
          FetchAllRecipients( connection, this.m_Message );
        }
      }
      catch
      {
      }

      // The form is disabled and repainted so nothing can be clicked while the reply is being
      // built.
      Enabled = false;
      Refresh();
      // The original is kept because m_Message is replaced on the next line, and Completed and the
      // online profile fields must still be copied from it.
      GaldaRelCommunication originalMessage = m_Message;

      m_Message = m_Message.ComposeReply( false );
      m_Message.SenderID = Session.CurrentUser.Id;
      m_Message.SenderType = DeliveryAddressType.User;
      m_Message.SenderName = Session.CurrentUser.ToString();
      m_Message.Completed = originalMessage.Completed;
      m_Message.OnlineProfileId = originalMessage.OnlineProfileId;
      m_Message.OnlineProfileName = originalMessage.OnlineProfileName;

      SetMode( Modes.Replying );
      MessageToForm( true );

      // If the original message's patient is already a To recipient, both the command and the
      // button for adding that patient are turned off. The match ignores case, so ids that differ
      // only in letter case count as the same person.
      if ( m_OriMsgPatient != null )
      {
        foreach ( DeliveryAddress toItem in m_Message.ToList )
        {
          if ( string.Compare( toItem.AddressId, m_OriMsgPatient.PersonId, StringComparison.InvariantCultureIgnoreCase ) == 0 )
          {
            CommandEnabled( CMD_ADD_ORI_PATIENT, false );
            m_btnAddMsgPatient.Enabled = false;
            break;
          }
        }
      }

      // Clears any selection and puts the caret at the start of the body before focus moves to the
      // editor.
      m_richTextEditor.SelectionLength = 0;
      m_richTextEditor.SelectionStart = 0;
      Enabled = true;
      m_richTextEditor.Focus();
      SetOpenChartEnabled();
      DisableAddPatientAndAddReportMenuItems();
    }

    /// <summary>
    /// Runs only when the grid has rows and the schedule box is checked. It lists the names of file
    /// attachments and asks OK or Cancel. It returns false on Cancel so the caller can stop. On OK
    /// it flags every file attachment as deleted and rebuilds the grid. If there are no file
    /// attachments, dialogResult stays OK, so the rebuild still runs and the method returns true.
    /// </summary>
    private bool DelayedMsgAttachmentsCheck()
    {
      //If a the message to be sent/saved is delayed and has an IDC attachment, remove attachment
      DialogResult dialogResult = DialogResult.OK;
      bool docRemoved = false;
      StringBuilder sbDocsRemoved = new StringBuilder();
      string removeMsg = string.Empty;

      if ( ( m_grdAttachments.Rows.Count > 0 ) && ( m_SchdlCheck.Checked == true ) )
      {

        foreach ( DataGridViewRow attRow in m_grdAttachments.Rows )
        {
          // Rows are matched to the message's attachments by Id through the row Tag, so every grid
          // row must carry a GaldaRelCommAttachment whose Id is still in m_Message.Attachments; a
          // row with no match makes Find return null and the AttachmentType read throws.
          if ( m_Message.Attachments.Find( x => x.Id == ( (GaldaRelCommAttachment)attRow.Tag ).Id ).AttachmentType == GaldaRelCommAttachmentType.FileAttachment )
          {
            // Each name is preceded by a marker that is turned into a line break further down.
            sbDocsRemoved.AppendLine( "<br />" );
            sbDocsRemoved.Append( m_Message.Attachments.Find( x => x.Id == ( (GaldaRelCommAttachment)attRow.Tag ).Id ).AttachmentName );
            docRemoved = true;
          }
        }
        // StringBuilder.Replace changes the builder in place, so the discarded ToString does not
        // matter. For files a and b the text becomes "\r\na\r\nb", which puts one name on each
        // line after the colon in the prompt.
        sbDocsRemoved.Replace( "<br />", "\r\n" ).ToString();
        if ( docRemoved == true )
        {
          removeMsg = "External documents cannot be attached to a delayed delivery message. Below file(s) will be removed:" + sbDocsRemoved;
          dialogResult = System.Windows.Forms.MessageBox.Show( removeMsg, "Delayed Delivery Message", MessageBoxButtons.OKCancel );
          // The list is emptied once the prompt has been shown.
          sbDocsRemoved.Length = 0;
        }
        if ( dialogResult == DialogResult.Cancel )
        {
          return false;
        }
        else if ( dialogResult == DialogResult.OK )
        {
          // File attachments are only flagged with IsDeleted and stay in m_Message.Attachments.
          for ( int i = m_Message.Attachments.Count - 1; i >= 0; i-- )
          {
            if ( m_Message.Attachments[i].AttachmentType == GaldaRelCommAttachmentType.FileAttachment )
            {
              m_Message.Attachments[i].IsDeleted = true;
            }
          }
          // The grid is rebuilt from scratch so flagged attachments drop out. Each new row's Tag
          // points at its attachment again, which the Id lookups here and in
          // m_btnDeleteAttachments_Click rely on.
          m_grdAttachments.Rows.Clear();

          foreach ( GaldaRelCommAttachment attachment in m_Message.Attachments )
          {
            if ( !attachment.IsDeleted )
            {
              DataGridViewRow row = m_grdAttachments.Rows[m_grdAttachments.Rows.Add()];
              row.Tag = attachment;
              row.Cells[m_colType.Index].Value = GetAttachmentTypeName( attachment );
              row.Cells[m_colName.Index].Value = attachment.AttachmentName;
            }
          }
          // The grid stays enabled while the list holds any attachment, flagged ones included.
          m_grdAttachments.Enabled = ( m_Message.Attachments.Count > 0 );
        }
      }
      return true;
    }


    /// <summary>
    /// Does the same work as ReplyMessage without the database loads, so it uses whatever
    /// m_OriMsgPatient already holds. It also disables the attachments button at the end.
    /// </summary>
    private void m_btnReply_Click( object sender, EventArgs e )
    {
      Enabled = false;
      Refresh();

      GaldaRelCommunication originalMessage = m_Message;

      m_Message = m_Message.ComposeReply( false );
      m_Message.SenderID = Session.CurrentUser.Id;
      m_Message.SenderType = DeliveryAddressType.User;
      m_Message.SenderName = Session.CurrentUser.ToString();
      m_Message.OnlineProfileId = originalMessage.OnlineProfileId;
      m_Message.OnlineProfileName = originalMessage.OnlineProfileName;
      m_Message.Completed = originalMessage.Completed;

      SetMode( Modes.Replying );
      MessageToForm( true );

      if ( m_OriMsgPatient != null )
      {
        foreach ( DeliveryAddress toItem in m_Message.ToList )
        {
          if ( string.Compare( toItem.AddressId, m_OriMsgPatient.PersonId, StringComparison.InvariantCultureIgnoreCase ) == 0 )
          {
            CommandEnabled( CMD_ADD_ORI_PATIENT, false );
            m_btnAddMsgPatient.Enabled = false;
            break;
          }
        }
      }

      m_richTextEditor.SelectionLength = 0;
      m_richTextEditor.SelectionStart = 0;
      Enabled = true;
      m_richTextEditor.Focus();
      SetOpenChartEnabled();
      DisableAttachmentsButton();
      DisableAddPatientAndAddReportMenuItems();
    }

    /// <summary>
    /// Acts only on a message that has a Parent. When CheckForPatientCommunication accepts the
    /// parent, every button and menu item for adding patients or report results is turned off. The
    /// To button stays enabled.
    /// </summary>
    private void DisableAddPatientAndAddReportMenuItems()
    {
      if ( m_Message.Parent == null )
        return;

      if ( CheckForPatientCommunication( m_Message.Parent ) == true )
      {
        CommandEnabled( CMD_ADD_PATIENT, false );
        //enable to knowing whom the message was to.
        m_btnTo.Enabled = true;

        m_btnAddReportResults.Enabled = false;
        m_btnAddPatient.Enabled = false;
        m_btnAddReportResultsFromRepSerever.Enabled = false;
        m_btnAdHocReport.Enabled = false;
        m_mnuAddRecipPatient.Enabled = false;
        m_mnuMemorizedReportResult.Enabled = false;
        m_mnuSearchForPatients.Enabled = false;
      }
    }

    /// <summary>
    /// Opens the picker with only the document folder shown. If any entities were selected, the
    /// annotation question is asked once. Otherwise only the first selected item is checked,
    /// because the loop breaks after its first pass, and the question is asked only if that item is
    /// an EMRImage. The one answer then applies to every image and ICS image that was picked.
    /// </summary>
    private void m_btnAddAttachmentDocument_Click( object sender, EventArgs e )
    {
      frmAddAttachments dialog = CreateAttachmentDialog( GaldaRelCommAttachmentType.Document );
      if ( WinFormsUtility.ShowFormModal( dialog ) == DialogResult.OK )
      {
        bool showAnnotations = false;
        if ( dialog.SelectedEntities.Count > 0 )
        {
          DialogResult res = System.Windows.Forms.MessageBox.Show( "Do you want to send annotations with selected images or ICS images?", "Send Annotations?", MessageBoxButtons.YesNo );
          if ( res == DialogResult.Yes )
          {
            showAnnotations = true;
          }
        }
        if ( showAnnotations == false )
        {
          foreach ( NGWebObject item in dialog.SelectedItems )
          {
            if ( item is EMRImage )
            {
              DialogResult res = System.Windows.Forms.MessageBox.Show( "Do you want to send annotations with selected images or ICS images?", "Send Annotations?", MessageBoxButtons.YesNo );
              if ( res == DialogResult.Yes )
              {
                showAnnotations = true;
              }
            }
            break;
          }
        }
        // ShowAnnotation is set on each EMRImage object itself before its attachment is built.
        foreach ( NGWebObject item in dialog.SelectedItems )
        {
          if ( item is EMRImage )
          {
            ( (EMRImage)item ).ShowAnnotation = showAnnotations;
          }
          AddToAttachments( item );
        }

        foreach ( NGWebEntity item in dialog.SelectedEntities )
        {
          AddToAttachments( item, showAnnotations );
        }
        // Redraws the form from m_Message so the new attachments show up.
        MessageToForm( false );
      }
    }

    /// <summary>
    /// Hides the Document, IMH and template folders, then shows only the requested types again.
    /// NXPatientId is filled in only when CountGaldaRelPatientRecipients returns exactly 1. That
    /// count includes people inside memorized report results. For example, one patient plus a
    /// report of two people gives 3, so nothing is filled in. If the single count comes from a
    /// report person and there is no Patient address, SingleSelectedPatientId gives string.Empty.
    /// </summary>
    private frmAddAttachments CreateAttachmentDialog( params GaldaRelCommAttachmentType[] types )
    {
      frmAddAttachments dialog = (frmAddAttachments)CreateComponent( typeof( frmAddAttachments ) );

      //Before we show the dialog, hide all the attachment folders
      dialog.AttachmentTypeVisible( GaldaRelCommAttachmentType.Document, false );
      dialog.AttachmentTypeVisible( GaldaRelCommAttachmentType.IMHForm, false );
      dialog.AttachmentTypeVisible( GaldaRelCommAttachmentType.GaldaRelTemplate, false );

      if ( CountGaldaRelPatientRecipients() == 1 )
      {
        dialog.NXPatientId = SingleSelectedPatientId;
      }

      foreach ( GaldaRelCommAttachmentType type in types )
      {
        dialog.AttachmentTypeVisible( type, true );
      }

      return dialog;
    }

    private void m_btnAddAttachmentIMH_Click( object sender, EventArgs e )
    {
      frmAddAttachments dialog = CreateAttachmentDialog( GaldaRelCommAttachmentType.IMHForm );
      if ( WinFormsUtility.ShowFormModal( dialog ) == DialogResult.OK )
      {
        // The typed foreach casts each selected item to NGWebIMHPracticeComplaint and throws
        // InvalidCastException for any other type.
        foreach ( NGWebIMHPracticeComplaint item in dialog.SelectedItems )
        {
          AddToAttachments( item );
        }
        MessageToForm( false );
      }
    }

    private void m_btnAddAttachmentTemplate_Click( object sender, EventArgs e )
    {
      frmAddAttachments dialog = CreateAttachmentDialog( GaldaRelCommAttachmentType.GaldaRelTemplate );
      if ( WinFormsUtility.ShowFormModal( dialog ) == DialogResult.OK )
      {
        foreach ( GaldaRelTemplateSet item in dialog.SelectedItems )
        {
          AddToAttachments( item );
        }
        MessageToForm( false );
      }
    }

    /// <summary>
    /// A local file has no stored record, so a new GUID string is used as its AttachmentId. The
    /// name is the file name without its extension. The full path is kept, and
    /// GetAttachmentTypeName later uses its extension to label the row.
    /// </summary>
    private void m_btnAddAttachmentFile_Click( object sender, EventArgs e )
    {
      if ( m_dlgFileAttachment.ShowDialog() == DialogResult.OK )
      {
        GaldaRelCommAttachment attachment = new GaldaRelCommAttachment();
        attachment.AttachmentId = Guid.NewGuid().ToString();
        attachment.AttachmentName = System.IO.Path.GetFileNameWithoutExtension( m_dlgFileAttachment.FileName );
        attachment.AttachmentPath = m_dlgFileAttachment.FileName;
        attachment.AttachmentType = GaldaRelCommAttachmentType.FileAttachment;
        attachment.ProviderId = Session.CurrentEmrProviderId;
        attachment.LocationId = Session.CurrentEmrLocationId;
        m_Message.Attachments.Add( attachment );
        MessageToForm( false );
      }
    }

    /// <summary>
    /// Each typed overload builds one attachment with its type, the item's id and name, and the
    /// session's current provider and location, then appends it to m_Message.Attachments.
    /// </summary>
    private void AddToAttachments( NGWebIMHPracticeComplaint item )
    {
      GaldaRelCommAttachment attachment = new GaldaRelCommAttachment();
      attachment.AttachmentType = GaldaRelCommAttachmentType.IMHForm;
      attachment.AttachmentId = item.Id;
      attachment.AttachmentName = item.Name;
      attachment.ProviderId = Session.CurrentEmrProviderId;
      attachment.LocationId = Session.CurrentEmrLocationId;
      m_Message.Attachments.Add( attachment );
    }

    private void AddToAttachments( GaldaRelTemplateSet item )
    {
      GaldaRelCommAttachment attachment = new GaldaRelCommAttachment();
      attachment.AttachmentType = GaldaRelCommAttachmentType.GaldaRelTemplate;
      attachment.AttachmentId = item.Id;
      attachment.AttachmentName = item.Name;
      attachment.ProviderId = Session.CurrentEmrProviderId;
      attachment.LocationId = Session.CurrentEmrLocationId;
      m_Message.Attachments.Add( attachment );
    }

    /// <summary>
    /// Sends the item to the typed overload that matches its runtime type. The checks are separate
    /// ifs, so an object that matches none of them adds nothing.
    /// </summary>
    private void AddToAttachments( NGWebObject item )
    {
      if ( item is EMRCrystalReport )
      {
        AddToAttachments( (EMRCrystalReport)item );
      }
      if ( item is EMRPatientDocument )
      {
        AddToAttachments( (EMRPatientDocument)item );
      }
      if ( item is EMRImage )
      {
        AddToAttachments( (EMRImage)item );
      }
      if ( item is PatientEMail )
      {
        AddToAttachments( (PatientEMail)item );
      }
      if ( item is PatientEducation )
      {
        AddToAttachments( (PatientEducation)item );
      }
    }

    /// <summary>
    /// Only ICSImage entities are added. Any other entity type is ignored.
    /// </summary>
    private void AddToAttachments( NGWebEntity item )
    {
      if ( item is ICSImage )
      {
        AddToAttachments( (ICSImage)item );
      }
    }

    //Overloaded to add ICS image annotations.
    private void AddToAttachments( NGWebEntity item, bool sendAnnotations )
    {
      // The flag is stored on the entity first so the ICSImage overload copies it into the
      // attachment's SendAnnotations.
      if ( item is ICSImage )
      {
        ( (ICSImage)item ).SendAnnotations = sendAnnotations;
        AddToAttachments( (ICSImage)item );
      }
    }

    /// <summary>
    /// ICS images use DocumentId as the attachment id, not Id.
    /// </summary>
    private void AddToAttachments( ICSImage item )
    {
      GaldaRelCommAttachment attachment = new GaldaRelCommAttachment();
      attachment.AttachmentType = GaldaRelCommAttachmentType.ICSImage;
      attachment.AttachmentId = item.DocumentId;
      attachment.AttachmentName = item.Name;
      attachment.SendAnnotations = item.SendAnnotations;
      attachment.ProviderId = Session.CurrentEmrProviderId;
      attachment.LocationId = Session.CurrentEmrLocationId;
      m_Message.Attachments.Add( attachment );
    }

    private void AddToAttachments( EMRPatientDocument item )
    {
      GaldaRelCommAttachment attachment = new GaldaRelCommAttachment();
      attachment.AttachmentType = GaldaRelCommAttachmentType.Document;
      attachment.AttachmentId = item.Id;
      attachment.AttachmentName = item.Name;
      attachment.ProviderId = Session.CurrentEmrProviderId;
      attachment.LocationId = Session.CurrentEmrLocationId;
      m_Message.Attachments.Add( attachment );
    }

    private void AddToAttachments( EMRCrystalReport item )
    {
      GaldaRelCommAttachment attachment = new GaldaRelCommAttachment();
      attachment.AttachmentType = GaldaRelCommAttachmentType.CrystalReport;
      attachment.AttachmentId = item.Id;
      attachment.AttachmentName = item.Name;
      attachment.ProviderId = Session.CurrentEmrProviderId;
      attachment.LocationId = Session.CurrentEmrLocationId;
      m_Message.Attachments.Add( attachment );
    }

    private void AddToAttachments( PatientEducation item )
    {
      GaldaRelCommAttachment attachment = new GaldaRelCommAttachment();
      attachment.AttachmentType = GaldaRelCommAttachmentType.PatientEducation;
      attachment.AttachmentId = item.Id;
      attachment.AttachmentName = item.Name;
      attachment.ProviderId = Session.CurrentEmrProviderId;
      attachment.LocationId = Session.CurrentEmrLocationId;
      m_Message.Attachments.Add( attachment );
    }

    private void AddToAttachments( EMRImage item )
    {
      GaldaRelCommAttachment attachment = new GaldaRelCommAttachment();
      attachment.AttachmentType = GaldaRelCommAttachmentType.Image;
      attachment.AttachmentId = item.Id;
      attachment.AttachmentName = item.Name;
      attachment.ProviderId = Session.CurrentEmrProviderId;
      attachment.LocationId = Session.CurrentEmrLocationId;
      m_Message.Attachments.Add( attachment );
    }

    private void AddToAttachments( PatientEMail item )
    {
      GaldaRelCommAttachment attachment = new GaldaRelCommAttachment();
      attachment.AttachmentType = GaldaRelCommAttachmentType.PatientEMail;
      attachment.AttachmentId = item.Id;
      attachment.AttachmentName = item.Name;
      attachment.ProviderId = Session.CurrentEmrProviderId;
      attachment.LocationId = Session.CurrentEmrLocationId;
      m_Message.Attachments.Add( attachment );
    }


    /// <summary>
    /// Flags the attachment behind each selected row. Only IsDeleted is set, and the attachment
    /// stays in m_Message.Attachments.
    /// </summary>
    private void m_btnDeleteAttachments_Click( object sender, EventArgs e )
    {
      foreach ( DataGridViewRow row in m_grdAttachments.SelectedRows )
      {
        m_Message.Attachments.Find( x => x.Id == ( (GaldaRelCommAttachment)row.Tag ).Id ).IsDeleted = true;
      }
      MessageToForm( false );
      DisableAttachmentsButton();
    }

    private void btn_From_Click( object sender, EventArgs e )
    {
      // Opens the button's context menu just below it, lined up with its left edge.
      btn_From.ContextMenuStrip.Show( btn_From, new Point( 0, btn_From.Height ) );
    }

    private void m_btnTo_Click( object sender, EventArgs e )
    {
      m_btnTo.ContextMenuStrip.Show( m_btnTo, new Point( 0, m_btnTo.Height ) );
    }

    private void m_btnAddUserOrGroup_Click( object sender, EventArgs e )
    {
      // DoEvents lets pending window messages be processed before the recipient chooser opens.
      Application.DoEvents();
      AddUserOrGroupToDelivList();
    }

    private void m_btnAddPatient_Click( object sender, EventArgs e )
    {
      Application.DoEvents();
      AddPatientToDelivList();
    }

    /// <summary>
    /// Each Patient address counts as one. A MemorizedReportResult address adds the number of
    /// person elements directly under any results element in its XML, looked up in m_ReportResults
    /// by that address. For example, one patient plus a result with three person nodes gives 4.
    /// Setting XmlResolver to null stops the parse from resolving any external resources.
    /// </summary>
    private int CountGaldaRelPatientRecipients()
    {
      int returnValue = 0;
      foreach ( DeliveryAddress addr in m_Message.ToList )
      {
        if ( addr.AddressType == DeliveryAddressType.Patient )
        {
          returnValue++;
        }

        if ( addr.AddressType == DeliveryAddressType.MemorizedReportResult ) //account for memorized report results
        {
          XmlDocument XMLtoDelist = new XmlDocument();
          XMLtoDelist.XmlResolver = null;
          XMLtoDelist.LoadXml( m_ReportResults[addr] );

          int reportResultCount = XMLtoDelist.SelectNodes( "//results/person" ).Count;

          returnValue += reportResultCount;
        }
      }

      return returnValue;
    }

    /// <summary>
    /// Returns the AddressId of the first Patient address in the To list, or string.Empty if there
    /// is none. The found flag ends the loop at the first match.
    /// </summary>
    private string SingleSelectedPatientId
    {
      get
      {
        bool found = false;
        string pid = string.Empty;
        for ( int i = 0; i < m_Message.ToList.Count && !found; i++ )
        {
          if ( m_Message.ToList[i].AddressType == DeliveryAddressType.Patient )
          {
            pid = m_Message.ToList[i].AddressId;
            found = true;
          }
        }

        return pid;
      }
    }

    /// <summary>
    /// Returns false for a null message or a null error collection, and shows no prompt in those
    /// cases. If there are errors, it lists each one as a field name and message in a warning box
    /// and returns false. An empty collection returns true.
    /// </summary>
    private bool ValidateMessage()
    {
      bool isValid = true;

      if ( m_Message == null )
      {
        return false;
      }

      ValidationErrorsCollection errors = m_Message.Validate();
      if ( errors == null )
      {
        return false;
      }

      if ( errors.Count != 0 )
      {
        StringBuilder messageText = new StringBuilder( "Unable to send this message at this time,\r\n" +
                                                       " please correct the following errors before attempting to send again\r\n\r\n" );
        foreach ( ValidationError err in errors )
        {
          messageText.AppendFormat( "Field --  {0},  {1}\r\n", err.MemberName, err.Message );
        }

        System.Windows.Forms.MessageBox.Show( messageText.ToString(), "Data Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1 );
        isValid = false;
      }

      return isValid;
    }

    private void m_richTextEditor_Leave( object sender, EventArgs e )
    {
      // Leaving the editor marks the form dirty only when the text is not empty. The body is
      // always copied into the message, even when it is empty.
      if ( !string.IsNullOrEmpty( this.m_richTextEditor.Text ) )
      {
        IsDirty = true;
      }
      m_Message.Body = m_richTextEditor.Text;
    }

    private void m_richTextEditor_TextChanged( object sender, EventArgs e )
    {
      IsDirty = true;
    }

    private void m_txtBody_Leave( object sender, EventArgs e )
    {
      // The plain-text box also writes to Body, so whichever editor loses focus last sets the
      // body.
      m_Message.Body = m_txtBody.Text;
    }

    private void m_btnForward_Click( object sender, EventArgs e )
    {
      Forward();
    }

    private void m_btnAddToDoTask_Click( object sender, EventArgs e )
    {
      SendToDoItem();
    }

    private void m_mnuForward_Click( object sender, EventArgs e )
    {
      Forward();
    }

    /// <summary>
    /// Builds a forward of the current message with the current user as sender and sets
    /// m_IsForwarding. It focuses the plain-text box and opens the user or group chooser at once.
    /// It then records a forward audit and disables the attachments button.
    /// </summary>
    private void Forward()
    {
      m_Message = m_Message.ComposeForward();
      m_Message.SenderID = Session.CurrentUser.Id;
      m_Message.SenderType = DeliveryAddressType.User;
      m_Message.SenderName = Session.CurrentUser.ToString();
      m_IsForwarding = true;
      SetMode( Modes.Replying );
      MessageToForm( true );

      m_txtBody.SelectionLength = 0;
      m_txtBody.SelectionStart = 0;
      Enabled = true;
      m_txtBody.Focus();
      AddUserOrGroupToDelivList();
      DisableAddPatientAndAddReportMenuItems();

      // Patient audit data is filled in by reference from the message. The source app is
      // SCHEDULING when the host is EPM and CLINICAL otherwise, and the same value is passed for
      // both source arguments.
      string ptLocId = string.Empty;
      string ptExternalId = string.Empty;
      m_Message.ExtractPersonAuditData( ref ptExternalId, ref ptLocId );

      //create a new audit
      string fwdSourceApp = this.GaldaRelServices.HostApplication == GalraNo.NextMD.NextMDServices.HostApplicationType.EPM ? GalraNo.GaldaRel.Auditing.Audit.GetSourceApp( GalraNo.GaldaRel.Auditing.Audit.SourceApp.SCHEDULING ) : GalraNo.GaldaRel.Auditing.Audit.GetSourceApp( GalraNo.GaldaRel.Auditing.Audit.SourceApp.CLINICAL );
      GalraNo.GaldaRel.Auditing.Audit comAudit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
      comAudit.MessageForwarded( m_Message.Id, ptExternalId, ptLocId, fwdSourceApp, fwdSourceApp );
      //remove access to attachment button from forwarded messages.
      DisableAttachmentsButton();
    }

    private void m_mnuSendToDo_Click( object sender, EventArgs e )
    {
      SendToDoItem();
    }

    /// <summary>
    /// Chooses the task's patient in this order: the sender if the sender is a patient, then the
    /// original message's patient, then the first Patient address in the To list. If none is found,
    /// the task is created with no patient list. The text sent is the first 1000 characters of the
    /// body, so a 2500-character body is cut to 1000.
    /// </summary>
    private void SendToDoItem()
    {
      string pid = null;
      string todo = "Patient Portal Message";

      if ( m_Message.SenderType == DeliveryAddressType.Patient )
      {
        pid = m_Message.SenderID;
      }
      else if ( m_OriMsgPatient != null )
      {
        pid = m_OriMsgPatient.PersonId;
      }

      if ( pid == null )
      {
        foreach ( DeliveryAddress addr in m_Message.ToList )
        {
          if ( addr.AddressType == DeliveryAddressType.Patient )
          {
            pid = addr.AddressId;
            break;
          }
        }
      }

      string msg;
      if ( m_Message.Body.Length > 1000 )
      {
        msg = m_Message.Body.Substring( 0, 1000 );
      }
      else
      {
        msg = m_Message.Body;
      }
      if ( pid == null )
      {
        this.GaldaRelServices.CreateNewTask( null, todo, "cf105618-c599-4f47-81a4-c5cf7a9f87da", msg, false );
      }
      else
      {
        this.GaldaRelServices.CreateNewTask( new string[] { pid }, todo, "cf105618-c599-4f47-81a4-c5cf7a9f87da", msg, false );
      }
    }
    #endregion Private Event Handlers

    private void m_btnAddToChart_Click( object sender, EventArgs e )
    {
      try
      {
        using ( ClientDatabaseConnection connection = new ClientDatabaseConnection() )
        {
          // Turns the session's default chart option into the add-to-chart type. Any unlisted
          // value falls back to Add.
          switch ( Session.DefaultChartOption )
          {
            case DefaultChartOption.AskMe:
              m_AddToChartType = AddToChartType.Ask;
              break;
            case DefaultChartOption.Add:
              m_AddToChartType = AddToChartType.Add;
              break;
            case DefaultChartOption.Report:
              m_AddToChartType = AddToChartType.Report;
              break;
            default:
              m_AddToChartType = AddToChartType.Add; // shouldn't happen but default to "Add"
              break;
          }

          m_Message.AddToChart( connection, Session.CurrentUser, m_AddToChartType );
        }
        // The form is marked clean and closed only after AddToChart returns.
        IsDirty = false;
        Close();
      }
      catch ( GaldaRelConfigurationException configXcp )
      {
        // Only configuration exceptions are caught. They are shown in an error box and the form
        // stays open. Any other exception propagates.
        System.Windows.Forms.MessageBox.Show( configXcp.Message
                                             , Resources.GalraNo
                                             , MessageBoxButtons.OK
                                             , MessageBoxIcon.Error
                                             );
      }
    }
  }
}
