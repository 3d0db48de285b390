#Region " Imports "

Imports System.Data.Odbc
Imports GalraNo.Shared
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Search
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Images.View
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.Tasks
Imports GalraNo.Epm.Components.Insurance
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.AppHelper
Imports ImageGear21
Imports GalraNo.Shared.Consent
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Core
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.ImGear
Imports GalraNo.Shared.Insurance
Imports GalraNo.Epm.Components.Security.SecurityFunctions
Imports System.Xml

#End Region

Partial Friend Class frmPersonLookup
  Inherits GalraNo.Epm.Base.NGEPMBaseForm
  Implements IMessageFilter

#Region "Shared Storage "
  Private d As Boolean
#End Region

#Region "Methods"

  Private Sub StoreSearchSettings()
    Dim lsCategories() As String
    Dim lsCategoriesDesc() As String
    Dim lsDocTypes() As String
    Dim lsDocTypesDesc() As String
    Dim liInd As Short
    Dim loChildNode As System.Xml.XmlNode
    Dim loElement As System.Xml.XmlElement
    Dim loXmlDoc As New System.Xml.XmlDocument
    Dim loNode As System.Xml.XmlNode
    Dim lo As System.Xml.XmlNode

    On Error GoTo ErrHnd
    lsCategories = Split(Replace(msCategoryList, "'", Nothing), ",")
    lsCategoriesDesc = Split(Replace(msCategoryListDesc, "'", Nothing), ",")
    lsDocTypes = Split(Replace(msDocTypeList, "'", Nothing), ",")
    lsDocTypesDesc = Split(Replace(msDocTypeListDesc, "'", Nothing), ",")

    If gsCustomChartXML = "" Then
      gsCustomChartXML = "<Root></Root>"
    End If
    loXmlDoc.LoadXml(gsCustomChartXML)
    With loXmlDoc.DocumentElement
      'Categories
      loNode = .SelectSingleNode("Categories")
      If loNode IsNot Nothing Then
        For Each loChildNode In loNode.ChildNodes
          lo = loNode.RemoveChild(loChildNode)
        Next
        loChildNode = Nothing
        lo = .RemoveChild(loNode)
      End If
      'doc types
      loNode = .SelectSingleNode("DocTypes")
      If loNode IsNot Nothing Then
        For Each loChildNode In loNode.ChildNodes
          lo = loNode.RemoveChild(loChildNode)
        Next
        loChildNode = Nothing
        lo = .RemoveChild(loNode)
      End If
      loNode = .SelectSingleNode("NonPerson")
      If loNode IsNot Nothing Then
        For Each loChildNode In loNode.ChildNodes
          lo = loNode.RemoveChild(loChildNode)
        Next
        loChildNode = Nothing
        lo = .RemoveChild(loNode)
      End If

      'Categories
      loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "Categories", "")
      .AppendChild(loNode)
      For liInd = 0 To UBound(lsCategories)
        loElement = .SelectSingleNode("Categories")
        loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "Category" & liInd, "")
        loElement.AppendChild(loNode)
        loElement = .ChildNodes(.ChildNodes.Count - 1).SelectSingleNode("Category" & liInd)

        'Guid
        loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "Guid", "")
        loNode.InnerText = lsCategories(liInd)
        loElement.AppendChild(loNode)
        'Description
        loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "Description", "")
        loNode.InnerText = lsCategoriesDesc(liInd)
        loElement.AppendChild(loNode)
      Next

      'doc types
      loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "DocTypes", "")
      .AppendChild(loNode)
      For liInd = 0 To UBound(lsDocTypes)
        loElement = .SelectSingleNode("DocTypes")
        loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "DocType" & liInd, "")
        loElement.AppendChild(loNode)
        loElement = .ChildNodes(.ChildNodes.Count - 1).SelectSingleNode("DocType" & liInd)

        'Guid
        loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "Guid", "")
        loNode.InnerText = lsDocTypes(liInd)
        loElement.AppendChild(loNode)
        'Description
        loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "Description", "")
        loNode.InnerText = lsDocTypesDesc(liInd)
        loElement.AppendChild(loNode)

      Next

      loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "NonPerson", "")
      .AppendChild(loNode)
      loElement = .SelectSingleNode("NonPerson")
      loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "NonPersonInd", "")
      If chkNonPerson.CheckState = CheckState.Checked Then
        loNode.InnerText = "Y"
      Else
        loNode.InnerText = "N"
      End If
      loElement.AppendChild(loNode)
      loNode = loXmlDoc.CreateNode(XmlNodeType.Element, "NonPersonValue", "")
      loNode.InnerText = txtIcsSearch.Text
      loElement.AppendChild(loNode)
    End With
    loNode = Nothing

    gsCustomChartXML = loXmlDoc.InnerXml
ExitProc:
    lsCategories = Nothing
    lsDocTypes = Nothing
    lsDocTypesDesc = Nothing
    Exit Sub
ErrHnd:
    gcMisc.MMErrorMsg(Err, TypeName(Me), "StoreSearchSettingsError")
    GoTo ExitProc
  End Sub

  Private Sub ProcessICSSearches()
    Dim lsSELECT As String
    Dim lsWHERE As String
    Dim lsFROM As String

    lsFROM = String.Empty
    lsWHERE = String.Empty
    lsSELECT = String.Empty

    lsWHERE = mcTrans.Where
    lsFROM = mcTrans.Table
    lsSELECT = mcTrans.Columns

    If lsWHERE = Nothing Then
      lsWHERE = "Where "
    Else
      lsWHERE = lsWHERE & " And "
    End If
    If txtDocNbr.Text <> Nothing And Not mbSearchNonPersonImages Then
      If gcODBC.DBMS = DBMSList.DB2 Then
        mcTrans.Trans = "Select "
      Else
        mcTrans.Trans = "Select top 1 "
      End If
      lsSELECT = lsSELECT & ", NULL as cat_desc, NULL as doc_desc,  NULL as index_value, NULL as doc_field_id, NULL as cat_id, d.doc_type_id,NULL as index_id, NULL as doc_field, d.document_id, d.doc_number, null as doc_nbr_sort"
      If gcODBC.DBMS = DBMSList.OLEDB Then
        lsFROM = lsFROM & " ,index_value iv (nolock) , document d (nolock)  "
      Else
        lsFROM = lsFROM & " ,index_value iv  , document d   "
      End If
      lsWHERE = lsWHERE & " iv.document_id=d.document_id and  d.delete_ind<>'Y' and iv.person_id=per.person_id and d.doc_number=" & Val(txtDocNbr.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & " "
      lsWHERE = lsWHERE & " and d.practice_id='" & gcMisc.PracticeID & "' and d.enterprise_id='" & gcMisc.EnterpriseID & "'"
      lsWHERE = lsWHERE & " and exists (select 1 from batch b " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " where b.batch_id = d.batch_id and b.status = 'closed')"
      lsWHERE = lsWHERE & " and d.doc_type_id in (SELECT  cast(sd.doc_type_id as uniqueidentifier) FROM  security_dynamic sd " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " "
      lsWHERE = lsWHERE & " JOIN user_group_xref ugx " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & "  ON (ugx.group_id = sd.group_id and ugx.user_id ='" & gcMisc.User & "')"
      lsWHERE = lsWHERE & " JOIN security_groups sg " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & "  ON  (sg.group_id = ugx.group_id and sg.enterprise_id = '" & gcMisc.EnterpriseID & "')"
      lsWHERE = lsWHERE & " WHERE sd.perm_value & 2 = 2 AND sg.practice_id= '" & gcMisc.PracticeID & "')"
      If gcODBC.DBMS = DBMSList.DB2 Then
        lsWHERE = lsWHERE & " and rownum = 1 "
      End If
    Else
      If Not mbSearchNonPersonImages Then
        If Not mbDocTypeDirty And Not mbCategoryDirty And Not mbAdvancedDirty And txtIcsSearch.Text = Nothing Then
          lsSELECT = lsSELECT & ", NULL as cat_desc,NULL as doc_desc,NULL as index_value, NULL as doc_field_id, NULL as cat_id,NULL as doc_type,NULL as index_id, NULL as doc_field, NULL as document_id, NULL as doc_number, NULL as doc_sort_nbr"
          If gcODBC.DBMS = DBMSList.OLEDB Then
            lsWHERE = lsWHERE & " exists (select 1 from index_value iv (nolock) inner join document d (nolock) on d.document_id=iv.document_id where person_id=per.person_id and d.delete_ind<>'Y'"
          Else
            lsWHERE = lsWHERE & " exists (select 1 from index_value iv inner join document d on d.document_id=iv.document_id  where person_id=per.person_id and d.delete_ind<>'Y'"
          End If
          lsWHERE = lsWHERE & " and d.practice_id='" & gcMisc.PracticeID & "' and d.enterprise_id='" & gcMisc.EnterpriseID & "' and exists (select 1 from batch b (nolock) where b.batch_id = d.batch_id and b.status = 'closed'))"
        Else
          If Not mbAdvancedDirty Then
            If mbDocTypeDirty Or mbCategoryDirty Then
              lsSELECT = mcTrans.Columns
              If mbCategoryDirty Then
                lsSELECT = lsSELECT & ", a.cat_desc, a.description, NULL as index_value, NULL as doc_field_id, a.cat_id, a.doc_type_id,NULL as index_id, NULL as doc_field, a.document_id, a.doc_number, null as doc_nbr_sort"
                lsFROM = lsFROM & ",(select distinct vm.cat_id,vm.cat_desc,iv.person_id,dm.description,d.document_id,d.doc_type_id,d.doc_number "
                lsFROM = lsFROM & " from  index_value iv " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " , doc_type_mstr dm " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " , document d " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " "
                lsFROM = lsFROM & ", view_categories_mstr vm (nolock), view_cat_assign_mstr va (nolock)  "
              Else
                lsSELECT = lsSELECT & ", a.cat_desc, a.description, NULL as index_value, NULL as doc_field_id,a.cat_id, a.doc_type_id,NULL as index_id, NULL as doc_field, a.document_id, a.doc_number, null as doc_nbr_sort"
                lsFROM = lsFROM & ",(select distinct vm.cat_id,vm.cat_desc,iv.person_id,dm.description,d.document_id,d.doc_type_id,d.doc_number "
                lsFROM = lsFROM & " from  index_value iv " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " , doc_type_mstr dm " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " , document d " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " "
                lsFROM = lsFROM & ", view_categories_mstr vm (nolock), view_cat_assign_mstr va (nolock)  "
              End If

              lsFROM = lsFROM & "  where iv.document_id=d.document_id and iv.person_id is not null"
              lsFROM = lsFROM & " and d.practice_id='" & gcMisc.PracticeID & "' and d.enterprise_id='" & gcMisc.EnterpriseID & "'"
              lsFROM = lsFROM & " and dm.doc_type_id = d.doc_type_id "
              lsFROM = lsFROM & " and exists (select 1 from batch b (nolock) where b.batch_id = d.batch_id and status = 'closed') "
              If gbIncludeSignedDocumentsFilter And Not gbIncludeUnSignedDocumentsFilter Then
                lsFROM = lsFROM & " and exists (select 1 from page_signature ps (nolock) where d.document_id=ps.document_id)"
              ElseIf gbIncludeUnSignedDocumentsFilter And Not gbIncludeSignedDocumentsFilter Then
                lsFROM = lsFROM & " and not exists (select 1 from page_signature ps (nolock) where d.document_id=ps.document_id)"
              ElseIf gbIncludeUnSignedDocumentsFilter And gbIncludeSignedDocumentsFilter Then
                lsFROM = lsFROM & " and (exists (select 1 from page_signature ps (nolock) where d.document_id=ps.document_id) or not exists (select 1 from page_signature ps (nolock) where d.document_id=ps.document_id)) "
              End If
              If gbSinceLastEncounterFilter And gsCustomChartPersonID <> Nothing Then
                lsFROM = lsFROM & " and exists (select dd.document_id from document dd (nolock) where d.create_timestamp >= " &
                    "(select max(billable_timestamp) from patient_encounter pe (nolock) where pe.person_id='" & gsCustomChartPersonID & "' and d.document_id=dd.document_id))"
              End If
              lsFROM = lsFROM & " and vm.cat_id=va.cat_id and va.object_type='O' and va.object_name=" & gcODBC.GetDBConvert("dm.doc_type_id", "char(36)", "") & ""
              If mbDocTypeDirty Then
                lsFROM = lsFROM & "  and dm.doc_type_id in (" & msDocTypeList & ")"
              End If
              If mbCategoryDirty Then
                lsFROM = lsFROM & " and vm.cat_id in ( " & msCategoryList & ")"
              End If
              lsFROM = lsFROM & ")a"
              lsWHERE = lsWHERE & " per.person_id=a.person_id "
              mcTrans.OrderBy = " Order by a.description,per.last_name, per.first_name "
            ElseIf txtIcsSearch.Text <> Nothing Then
              lsSELECT = lsSELECT & ", NULL as cat_desc,NULL as doc_desc,NULL as index_value, NULL as doc_field_id, NULL as cat_id,NULL as doc_type,NULL as index_id, NULL as doc_field, NULL as document_id, NULL as doc_number, NULL as doc_nbr_sort"
              lsWHERE = lsWHERE & " 1=0 "
            End If
          Else
            If mbAdvancedDirty Then
              If mbAdvancedDirty Then
                lsSELECT = mcTrans.Columns
                lsSELECT = lsSELECT & ", c.cat_desc, c.doc_type, c.value, NULL as doc_field_id, c.cat_id, c.doc_type_id,NULL as index_id, NULL as doc_field, c.document_id, c.doc_number, NULL as doc_nbr_sort"
                lsFROM = lsFROM & " ,(select iv.document_id,vm.cat_desc,vm.cat_id,"
                lsFROM = lsFROM & " dt.Description doc_type,dt.doc_type_id, d.doc_number,min(value) as value"
                lsFROM = lsFROM & " from index_value iv " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " inner join doc_field_mstr dm " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " on dm.doc_field_id=iv.doc_field_id"
                lsFROM = lsFROM & " inner join document d (nolock) on d.document_id=iv.document_id and exists (select 1 from batch b (nolock) where b.batch_id = d.batch_id and b.status = 'closed')"
                If gbIncludeSignedDocumentsFilter And Not gbIncludeUnSignedDocumentsFilter Then
                  lsFROM = lsFROM & " and exists (select 1 from page_signature ps (nolock) where d.document_id=ps.document_id)"
                ElseIf gbIncludeUnSignedDocumentsFilter And Not gbIncludeSignedDocumentsFilter Then
                  lsFROM = lsFROM & " and not exists (select 1 from page_signature ps (nolock) where d.document_id=ps.document_id)"
                ElseIf gbIncludeUnSignedDocumentsFilter And gbIncludeSignedDocumentsFilter Then
                  lsFROM = lsFROM & " and (exists (select 1 from page_signature ps (nolock) where d.document_id=ps.document_id) or not exists (select 1 from page_signature ps (nolock) where d.document_id=ps.document_id)) "
                End If
                If gbSinceLastEncounterFilter And gsCustomChartPersonID <> Nothing Then
                  lsFROM = lsFROM & " and exists (select dd.document_id from document dd (nolock) where d.create_timestamp >= " &
                      "(select max(billable_timestamp) from patient_encounter pe (nolock) where pe.person_id='" & gsCustomChartPersonID & "' and d.document_id=dd.document_id))"
                End If
                lsFROM = lsFROM & " inner join doc_type_mstr dt (nolock) on dt.doc_type_id = d.doc_type_id"
                lsFROM = lsFROM & " inner join view_cat_assign_mstr vc (nolock) on " & gcODBC.GetDBConvert("dt.doc_type_id", "char(36)", "") & "= vc.object_name"
                lsFROM = lsFROM & " inner join view_categories_mstr vm (nolock) on  vc.cat_id=vm.cat_id and " & " vc.object_type='O'"
                If msDocTypeList <> Nothing Then
                  lsFROM = lsFROM & " and dt.doc_type_id in (" & msDocTypeList & ") "
                End If
                If msCategoryList <> Nothing Then
                  lsFROM = lsFROM & " and vm.cat_id in ( " & msCategoryList & ") "
                End If
                lsFROM = lsFROM & msAdvancedFilterSQL
                lsFROM = lsFROM & " group by iv.document_id,vm.cat_desc,vm.cat_id, dt.description,dt.doc_type_id,"
                lsFROM = lsFROM & " d.doc_number) c,"
                lsFROM = lsFROM & " (select distinct iv.document_id,iv.person_id,d.enterprise_id,d.practice_id"
                lsFROM = lsFROM & " from index_value iv " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " inner  join person p " & IIf(gcODBC.DBMS = DBMSList.OLEDB, "(nolock)", Nothing) & " on p.person_id=iv.person_id inner join document d (nolock) on d.document_id=iv.document_id) b"
                lsWHERE = lsWHERE & " c.document_id = b.document_id"
                lsWHERE = lsWHERE & " and b.person_id is not null and b.person_id=per.person_id "
                lsWHERE = lsWHERE & " and b.practice_id='" & gcMisc.PracticeID & "' and b.enterprise_id='" & gcMisc.EnterpriseID & "'"
              End If
            ElseIf mbSearchNonPersonImages Then
              lsSELECT = lsSELECT & ", NULL as cat_desc,NULL as doc_desc,NULL as index_value, NULL as doc_field_id, NULL as cat_id,NULL as doc_type,NULL as index_id, NULL as doc_field, NULL as document_id, NULL as doc_number"
              lsWHERE = lsWHERE & " 1=0 "
            End If
          End If
        End If
      Else
        ProcessICSNonPersonSearch()
      End If
    End If

    If mbSearchNonPersonImages = False Then
      If Len(lsWHERE) > 0 Then mcTrans.Where = lsWHERE
      If Len(lsFROM) > 0 Then mcTrans.Table = lsFROM
      If Len(lsSELECT) > 0 Then mcTrans.Columns = lsSELECT
      If mcTrans.OrderBy = Nothing And Not mbSearchNonPersonImages Then mcTrans.OrderBy = " Order by per.last_name, per.first_name "
    End If
  End Sub

#End Region

End Class
