' Moves a product-charge record between the page's server controls and the DataSet dsFlds, and
' round-trips that DataSet to a middle tier as XML. Each table in dsFlds is used as a
' single-record holder: the code always works on Rows(0), and appends a blank row first when the
' table is empty. The insert/update, UI-event and page-init paths all follow the same steps. They
' stamp evDateTime, serialize dsFlds with objXmlMsg, call objOMan, and read the returned XML back
' into dsFlds. They then call FnExecuteTask, which turns the pipe-separated evTaskName value into
' client script calls and server task calls. Enabling, clearing and focus helpers are driven
' together by FnShowNonKeyFlds, so the key fields and the non-key fields are never editable at the
' same time.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports TTClasses.XmlMsg
Imports TTClasses.ExcelReader
Imports OracleInProcClient
Imports Oracle.DataAccess.Client
Imports TTClasses.WebUtil
Imports EBA.FRAMEWORK
Partial Public Class UL_ProdCharges_View
	Inherits System.Web.UI.Page

#Region "  OnClean Event  "

#Region "Section for retrieve dataset values from UI server controls"
	''' <summary>
	''' Fills the page from dsFlds. The status labels come from FnRtnColValue, and every other
	''' control is read from row 0 of its table. Each table gets a blank row first when empty, so
	''' the Rows(0) reads cannot go out of range.
	''' </summary>
	Function FnRetriveFromDs() 

		Try

			sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
			sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
			sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
			sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")


		' drTBLOMTASK is only used to guarantee that TBLOMTASK has a row before FnGetOMTaskGroup
		' receives the whole DataSet.
		Dim drSAM_tPrdChrgHdr,drTBLCONTROL,drSAM_tPrdChrgDetl,drTBLCONTROLDEF,drTBLOMTASK As DataRow
		If dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Count <= 0 Then
			drSAM_tPrdChrgHdr = dsFlds.Tables("SAM_tPrdChrgHdr").NewRow()
			dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Add(drSAM_tPrdChrgHdr)
		End If
		drSAM_tPrdChrgHdr = dsFlds.Tables("SAM_tPrdChrgHdr").Rows(0)
		DTXTPrdID.Text = FnChkDBNull(drSAM_tPrdChrgHdr("DPrdID"), "String")
		TXTPrdID.Text = FnChkDBNull(drSAM_tPrdChrgHdr("PrdID"), "String")
		' ClearSelection comes first because a DropDownList allows only one selected item. The
		' stored value must match a list item, since FindByValue returns Nothing for an unknown
		' value and setting Selected on it then throws.
		CBOCyID.ClearSelection()
		CBOCyID.Items.FindByValue(FnChkDBNull(drSAM_tPrdChrgHdr("CyID"), "String")).Selected = True
		DTXTChrgID.Text = FnChkDBNull(drSAM_tPrdChrgHdr("DChrgID"), "String")
		TXTChrgID.Text = FnChkDBNull(drSAM_tPrdChrgHdr("ChrgID"), "String")
		CBODurSlabType.ClearSelection()
		CBODurSlabType.Items.FindByValue(FnChkDBNull(drSAM_tPrdChrgHdr("DurSlabType"), "String")).Selected = True
		CBOAmtSlabType.ClearSelection()
		CBOAmtSlabType.Items.FindByValue(FnChkDBNull(drSAM_tPrdChrgHdr("AmtSlabType"), "String")).Selected = True
		CBOPercSlabType.ClearSelection()
		CBOPercSlabType.Items.FindByValue(FnChkDBNull(drSAM_tPrdChrgHdr("PercSlabType"), "String")).Selected = True
		VLBPrdChrgID.Text = FnChkDBNull(drSAM_tPrdChrgHdr("PrdChrgID"), "String")
		FnSetBlnValue(CHKAllowOverride, FnChkDBNull(drSAM_tPrdChrgHdr("AllowOverride"), "String"))
		drSAM_tPrdChrgHdr = Nothing

		If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
			drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
			dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
		End If
		drTBLCONTROL = dsFlds.Tables("TBLCONTROL").Rows(0)
		HDNOpbrid.Value = FnChkDBNull(drTBLCONTROL("Opbrid"), "String")
		HDNChrgTyp.Value = FnChkDBNull(drTBLCONTROL("ChrgTyp"), "String")
		HDNPKID.Value = FnChkDBNull(drTBLCONTROL("PKID"), "String")
		' The charge-details grid keeps its state as strings in TBLCONTROL: grid XML, totals XML
		' and deleted rows. The record count is the only column here read as Int32.
		GRDChargeDetails.GetGridXml = FnChkDBNull(drTBLCONTROL("ChargeDetails_GrdXml"), "String")
		GRDChargeDetails.GetTotXml = FnChkDBNull(drTBLCONTROL("ChargeDetails_TotXml"), "String")
		GRDChargeDetails.GetDelRows = FnChkDBNull(drTBLCONTROL("ChargeDetails_DelRows"), "String")
		GRDChargeDetails.GetRecCnt = FnChkDBNull(drTBLCONTROL("ChargeDetails_GridRecCnt"), "Int32")
		' Each slab has two labels: the D-prefixed one takes the D-prefixed column and the other
		' takes the plain column. FnClearDataset blanks the same pairs.
		DVLBDurSlab.Text = FnChkDBNull(drTBLCONTROL("DDurSlab"), "String")
		VLBDurSlab.Text = FnChkDBNull(drTBLCONTROL("DurSlab"), "String")
		DVLBAmtSlab.Text = FnChkDBNull(drTBLCONTROL("DAmtSlab"), "String")
		VLBAmtSlab.Text = FnChkDBNull(drTBLCONTROL("AmtSlab"), "String")
		DVLBPerSlab.Text = FnChkDBNull(drTBLCONTROL("DPerSlab"), "String")
		VLBPerSlab.Text = FnChkDBNull(drTBLCONTROL("PerSlab"), "String")
		drTBLCONTROL = Nothing

		If dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Count <= 0 Then
			drSAM_tPrdChrgDetl = dsFlds.Tables("SAM_tPrdChrgDetl").NewRow()
			dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Add(drSAM_tPrdChrgDetl)
		End If
		drSAM_tPrdChrgDetl = dsFlds.Tables("SAM_tPrdChrgDetl").Rows(0)
		CBOChrgType.ClearSelection()
		CBOChrgType.Items.FindByValue(FnChkDBNull(drSAM_tPrdChrgDetl("ChrgType"), "String")).Selected = True
		VLBChrgAmt.Text = FnChkDBNull(drSAM_tPrdChrgDetl("ChrgAmt"), "String")
		HDNDurSlabID.Value = FnChkDBNull(drSAM_tPrdChrgDetl("DurSlabID"), "String")
		HDNAmtSlabID.Value = FnChkDBNull(drSAM_tPrdChrgDetl("AmtSlabID"), "String")
		HDNPercSlabID.Value = FnChkDBNull(drSAM_tPrdChrgDetl("PercSlabID"), "String")
		drSAM_tPrdChrgDetl = Nothing

		If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
			drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
			dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
		End If
		drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
		HDN_HDU_PK_ID.Value = FnChkDBNull(drTBLCONTROLDEF("HDU_PK_ID"), "String")
		drTBLCONTROLDEF = Nothing

		' TBLOMTASK feeds no controls directly. Its row only has to exist before FnGetOMTaskGroup
		' runs.
		If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
			drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
			dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
		End If
        FnGetOMTaskGroup(dsFlds)
		
		Catch
			Throw
		End Try
	End Function
#End Region 'Dataset Retrieval 

#Region "Section for clearing all the UI server controls in a Parent form having patial frame"
	Function FnClearParentFrmCtls() 

		Try

		Catch
			Throw
		End Try
	End Function
#End Region 'Clear all controls

	''' <summary>
	''' Blanks the non-key controls and the charge-details grid. Key fields and their description
	''' textboxes are cleared separately by FnClearKeyCtls.
	''' </summary>
	Function FnClearCtls()
		Try
			CBODurSlabType.ClearSelection()
			CBOAmtSlabType.ClearSelection()
			CBOPercSlabType.ClearSelection()
			VLBPrdChrgID.Text = ""
			' The checkbox is reset through FnSetBlnValue, the same helper FnRetriveFromDs uses to
			' set it.
			FnSetBlnValue(CHKAllowOverride, False)
			HDNChrgTyp.Value = ""
			HDNPKID.Value = ""
			GRDChargeDetails.ClearGrid()
			DVLBDurSlab.Text = ""
			VLBDurSlab.Text = ""
			DVLBAmtSlab.Text = ""
			VLBAmtSlab.Text = ""
			DVLBPerSlab.Text = ""
			VLBPerSlab.Text = ""
			CBOChrgType.ClearSelection()
			VLBChrgAmt.Text = ""
			HDNDurSlabID.Value = ""
			HDNAmtSlabID.Value = ""
			HDNPercSlabID.Value = ""
			HDN_HDU_PK_ID.Value = ""
		Catch
			Throw
		End Try

	End Function

#Region "Section for clearing all the user entered keys in a Parent form having patial frame"
	Function FnClearParentFrmKeyCtls() 

		Try
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for clearing all the user entered descriptor keys in this page"
	''' <summary>
	''' Clears the key textboxes, their D-prefixed description textboxes and the currency selection.
	''' </summary>
	Function FnClearKeyCtls() 

		Try
	DTXTPrdID.Text = ""
	TXTPrdID.Text = ""
	CBOCyID.ClearSelection()
	DTXTChrgID.Text = ""
	TXTChrgID.Text = ""


		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for setting cursor focus to the first control in this page"
	''' <summary>
	''' Both branches focus CBODurSlabType. The call is skipped when that control is disabled.
	''' </summary>
	Function FnFocusToFirstCtl() 

		Try
		If IsChildPage Then
			If CBODurSlabType.Enabled Then
				SetFocus("CBODurSlabType")
			End If
		Else
			If CBODurSlabType.Enabled Then
				SetFocus("CBODurSlabType")
			End If
		End If


		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for disabling or enabling the controls in a Parent form having frame"
	Function FnEnableParentFrmCtls(ByVal Enabled As Boolean) 

		Try
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for disable or Enable the controls in this page"
	''' <summary>
	''' Toggles only the editable non-key controls. The D-prefixed description labels are not
	''' touched, and the key controls are handled by FnEnableKeyCtls.
	''' </summary>
	Function FnEnableCtls(ByVal Enabled As Boolean) 

		Try
	CBODurSlabType.Enabled = Enabled
	CBOAmtSlabType.Enabled = Enabled
	CBOPercSlabType.Enabled = Enabled
	VLBPrdChrgID.Enabled = Enabled
	CHKAllowOverride.Enabled = Enabled
	GRDChargeDetails.Enabled = Enabled
	VLBDurSlab.Enabled = Enabled
	VLBAmtSlab.Enabled = Enabled
	VLBPerSlab.Enabled = Enabled
	CBOChrgType.Enabled = Enabled
	VLBChrgAmt.Enabled = Enabled
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for disabling or enabling the buttons in a Parent form having frame"
	Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean) 

		Try
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for disable or Enable the buttons in this form"
	Function FnEnableBtnCtls(ByVal Enabled As Boolean) 

		Try
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for disabling or enabling the user entred key controls in a Parent form having frame"
	Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean) 

		Try
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for disable or Enable the user entred key controls in this page"
	''' <summary>
	''' Only the three key inputs are toggled. The DTXT description textboxes keep their current
	''' state.
	''' </summary>
	Function FnEnableKeyCtls(ByVal Enabled As Boolean) 

		Try
	TXTPrdID.Enabled = Enabled
	CBOCyID.Enabled = Enabled
	TXTChrgID.Enabled = Enabled
		Catch
			Throw
		End Try
	End Function
#End Region 'Enabling Ctls

#Region "Section for disabling or enabling the user entred key controls in a Parent form having sub form"
	Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean) 

		Try
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for disable or Enable the user entred key controls which are in subform"
	''' <summary>
	''' The find buttons are HTML controls, so both the Disabled flag and the CSS class are set.
	''' With Enabled True they get "find"; with False they get "finddisabled".
	''' </summary>
	Function FnEnableSubKeyCtls(ByVal Enabled As Boolean) 

		Try
			TTFTXTPrdID.Disabled = Not (Enabled)
			TTFTXTChrgID.Disabled = Not (Enabled)

			TTFTXTPrdID.Attributes.Remove("Class")
			TTFTXTChrgID.Attributes.Remove("Class")

			If Enabled Then
				TTFTXTPrdID.Attributes.Add("Class", "find")
				TTFTXTChrgID.Attributes.Add("Class", "find")
			Else
				TTFTXTPrdID.Attributes.Add("Class", "finddisabled")
				TTFTXTChrgID.Attributes.Add("Class", "finddisabled")
			End If
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for disabling or enabling the controls in a Parent form having sub form"
	Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean) 

		Try
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for disable or Enable the controls which are in subform"
	Function FnEnableSubCtls(ByVal Enabled As Boolean) 

		Try
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for setting or getting value to dataset which are not in rows/columns of the user entered data or from the middle tier"
	''' <summary>
	''' Only acts when SetXml is True. It then copies column CtlName of row 0 of TableName into
	''' Hdnxml, so that table must already have a row or Rows(0) throws.
	''' </summary>
	Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean) 

		Try
		If SetXml Then
			Hdnxml.Value = dsFlds.Tables(TableName).Rows(0)(CtlName)
		End If

		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for clearing the dataset values"
	''' <summary>
	''' Blanks row 0 of every table, creating the row when missing, over the same column set
	''' FnRetriveFromDs reads.
	''' </summary>
	Function FnClearDataset() 

		Try
    Dim drSAM_tPrdChrgHdr,drTBLCONTROL,drSAM_tPrdChrgDetl,drTBLCONTROLDEF,drTBLOMTASK As DataRow
		If dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Count <= 0 Then
			drSAM_tPrdChrgHdr = dsFlds.Tables("SAM_tPrdChrgHdr").NewRow()
			dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Add(drSAM_tPrdChrgHdr)
		End If
		drSAM_tPrdChrgHdr = dsFlds.Tables("SAM_tPrdChrgHdr").Rows(0)
		drSAM_tPrdChrgHdr("DPrdID") = ""
		drSAM_tPrdChrgHdr("PrdID") = ""
		drSAM_tPrdChrgHdr("CyID") = ""
		drSAM_tPrdChrgHdr("DChrgID") = ""
		drSAM_tPrdChrgHdr("ChrgID") = ""
		drSAM_tPrdChrgHdr("DurSlabType") = ""
		drSAM_tPrdChrgHdr("AmtSlabType") = ""
		drSAM_tPrdChrgHdr("PercSlabType") = ""
		drSAM_tPrdChrgHdr("PrdChrgID") = ""
		drSAM_tPrdChrgHdr("AllowOverride") = ""
		drSAM_tPrdChrgHdr = Nothing

		If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
			drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
			dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
		End If
		drTBLCONTROL = dsFlds.Tables("TBLCONTROL").Rows(0)
		drTBLCONTROL("Opbrid") = ""
		drTBLCONTROL("ChrgTyp") = ""
		drTBLCONTROL("PKID") = ""
		drTBLCONTROL("ChargeDetails_GrdXml") = ""
		drTBLCONTROL("ChargeDetails_TotXml") = ""
		drTBLCONTROL("ChargeDetails_DelRows") = ""
		' Set to 0 rather than "" because FnRetriveFromDs reads this column back as Int32.
		drTBLCONTROL("ChargeDetails_GridRecCnt") = 0
		drTBLCONTROL("DDurSlab") = ""
		drTBLCONTROL("DurSlab") = ""
		drTBLCONTROL("DAmtSlab") = ""
		drTBLCONTROL("AmtSlab") = ""
		drTBLCONTROL("DPerSlab") = ""
		drTBLCONTROL("PerSlab") = ""
		drTBLCONTROL = Nothing

		If dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Count <= 0 Then
			drSAM_tPrdChrgDetl = dsFlds.Tables("SAM_tPrdChrgDetl").NewRow()
			dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Add(drSAM_tPrdChrgDetl)
		End If
		drSAM_tPrdChrgDetl = dsFlds.Tables("SAM_tPrdChrgDetl").Rows(0)
		drSAM_tPrdChrgDetl("ChrgType") = ""
		drSAM_tPrdChrgDetl("ChrgAmt") = ""
		drSAM_tPrdChrgDetl("DurSlabID") = ""
		drSAM_tPrdChrgDetl("AmtSlabID") = ""
		drSAM_tPrdChrgDetl("PercSlabID") = ""
		drSAM_tPrdChrgDetl = Nothing

		If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
			drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
			dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
		End If
		drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
		drTBLCONTROLDEF("HDU_PK_ID") = ""
		drTBLCONTROLDEF = Nothing

		If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
			drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
			dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
		End If
        ' TBLOMTASK values are reset by ProcClearOMTaskDS rather than column by column here.
        ProcClearOMTaskDS(dsFlds)
		
		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for showing and disabling the non-key and key field at initial level , after retrieve and after save"
	''' <summary>
	''' Switches the page between key entry and non-key editing. Example: with ShwNonKeyflds True,
	''' FnEnableCtls(True) and FnEnableKeyCtls(False) run, and focus goes to CBODurSlabType. With
	''' False the opposite happens, and focus goes to TXTPrdID.
	''' </summary>
	Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)

		Try
		' On a child page every parent-frame group is disabled regardless of ShwNonKeyflds.
		' Otherwise the parent groups follow the same key/non-key split as this page.
		If IsChildPage Then
			FnEnableParentFrmCtls(False)
			FnEnableParentFrmSubCtls(False)
			FnEnableParentFrmKeyCtls(False)
			FnEnableParentFrmSubKeyCtls(False)
		Else
			FnEnableParentFrmCtls(ShwNonKeyflds)
			FnEnableParentFrmSubCtls(ShwNonKeyflds)
			FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
			FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
		End If

		FnEnableCtls(ShwNonKeyflds)
		FnEnableSubCtls(ShwNonKeyflds)
		FnEnableKeyCtls(Not ShwNonKeyflds)
		FnEnableSubKeyCtls(Not ShwNonKeyflds)
		' Focus goes to the first control of whichever group was just enabled, unless the caller
		' passes IsSetFocus False.
		If IsSetFocus Then
			If ShwNonKeyflds Then
				FnFocusToFirstCtl()
			Else
				FnFocusToFirstKCtl()
			End If
		End If

		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Section for setting cursor focus to the first key control in this page"
	''' <summary>
	''' Both branches focus TXTPrdID, and only while it is enabled.
	''' </summary>
	Function FnFocusToFirstKCtl() 

		Try
		If IsChildPage Then
			If TXTPrdID.Enabled Then
				SetFocus("TXTPrdID")
			End If
		Else
			If TXTPrdID.Enabled Then
				SetFocus("TXTPrdID")
			End If
		End If
		Catch
			Throw
		End Try
	End Function
#End Region

#End Region 'End OnClean Events 

#Region "Function for handling insert , update"
	''' <summary>
	''' FnAssignToDataset must run first so that dsFlds carries the current control values before
	''' serialization. FnSetToDB also receives blnAllowOverride. Element 1 of the returned array is
	''' XML that is parsed back into dsFlds, and element 0 is the function result.
	''' </summary>
	Function FnExecuteValues() 

		Try
		FnAssignToDataset()
		' The timestamp is the date in Global_asax.DateFormat, three spaces, then
		' TimeOfDay.ToString. For example, the time part is "14:05:09.1234567" when the time has
		' fractional seconds.
		FnChangeColValues("evDateTime",Format(Now.Date,Global_asax.DateFormat) & "   " & Now.TimeOfDay.ToString, False)

        Dim strFromXML() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
        objXmlMsg.FuncGetXMLString(strFromXML(1), ColnEntVar, dsFlds, StrRtnErrMsg, strDetXmlSchema)

		FnExecuteValues = strFromXML(0)
		' Runs after dsFlds is refreshed, so the evTaskName it reads is the one returned by the
		' middle tier.
		FnExecuteTask()

		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Function for handling generic onclick and onchange events"
	''' <summary>
	''' Same round trip as FnExecuteValues, but the call goes to FnCallFrmUIEvent together with the
	''' control name and event name that raised it.
	''' </summary>
	Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String

		Try
		FnAssignToDataset()
		FnChangeColValues("evDateTime",Format(Now.Date,Global_asax.DateFormat) & "   " & Now.TimeOfDay.ToString, False)

        Dim strFromXML() As String = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName)
        objXmlMsg.FuncGetXMLString(strFromXML(1), ColnEntVar, dsFlds, StrRtnErrMsg, strDetXmlSchema)

		FnUIEventRtnFuncs = strFromXML(0)
		FnExecuteTask()

		Catch
			Throw
		End Try
	End Function
#End Region

#Region "Function for handling page initialisation - opening a page in insert/update mode"
	''' <summary>
	''' Unlike the other two paths, it does not call FnAssignToDataset, so dsFlds is sent as it
	''' already stands when the page opens.
	''' </summary>
	Function FnPageInitFuncs() As String

		Try
		FnChangeColValues("evDateTime",Format(Now.Date,Global_asax.DateFormat) & "   " & Now.TimeOfDay.ToString, False)
        Dim strFromXML() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
        objXmlMsg.FuncGetXMLString(strFromXML(1), ColnEntVar, dsFlds, StrRtnErrMsg, strDetXmlSchema)

		FnPageInitFuncs = strFromXML(0)
		FnExecuteTask()

		Catch
			Throw
		End Try

	End Function
#End Region

#Region "Section for splitting the task group string to tasklist and execute method of task"
   ''' <summary>
   ''' Splits Value on "|". With FnName set, it returns a string of JavaScript calls. For example,
   ''' "A|B" with "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');". With FnName
   ''' empty, it passes each part to FnExeCuteServerTasks and returns Nothing.
   ''' </summary>
   Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
    
		Try
    Dim intCnt,intLoop As Integer
    Dim strSplit() As String
    strSplit = Split(Value, "|")
    intCnt = strSplit.Length - 1
    For intLoop = 0 To intCnt
      If FnName <> "" Then
        ' The first concatenation starts from the function's unset return value, which the &
        ' operator treats as an empty string.
        FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & strSplit(intLoop) & "');"
      Else
        FnExeCuteServerTasks(strSplit(intLoop))
      End If
    Next

		Catch
			Throw
		End Try
    End Function
#End Region

#Region "Function for executing client and server tasks"
    ''' <summary>
    ''' Reads evTaskName into ViewState("ScrTaskName") and does nothing more when it is empty.
    ''' Otherwise it emits the client task calls as a startup script, then runs the same task names
    ''' server-side and calls AsgnEntColintoStorage.
    ''' </summary>
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String

		Try
    Dim strScripts As String

    ViewState("ScrTaskName") = FnRtnColValue("evTaskName")

    If ViewState("ScrTaskName")  <> "" Then
      strScripts = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName") , "FnExecuteTasks") & "</SCRIPT>"
      ' Two script keys are used because RegisterStartupScript ignores a second script under a key
      ' already registered. Using "DefaultExecuteTask" when IsFromPB is True keeps that call from
      ' being dropped when "ExecuteTask" was already registered.
      If IsFromPB = False Then
        RegisterStartupScript("ExecuteTask", strScripts)
      Else
        RegisterStartupScript("DefaultExecuteTask", strScripts)
      End If
      FnSplitTaskGrp(ViewState("ScrTaskName") , "")
      AsgnEntColintoStorage()
    End If

		Catch
			Throw
		End Try
    End Function
#End Region

  ''' <summary>
  ''' Returns a fixed XML document that pairs each PageCtlName with the caption shown for it. The
  ''' PGCaption entry holds the page title.
  ''' </summary>
  Function FnXMLforCaption() As String
		Try
      FnXMLforCaption = "<DETAIL>  <Table>    <PageCtlName>AllowOverride</PageCtlName>    <PageCtlCaption>Allow Override</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AmtSlab</PageCtlName>    <PageCtlCaption>Amount Slab</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AmtSlabID</PageCtlName>    <PageCtlCaption>AmtSlabID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AmtSlabType</PageCtlName>    <PageCtlCaption>Amount Slab Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChargeDetails</PageCtlName>    <PageCtlCaption>Charge Details</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChargeDetails</PageCtlName>    <PageCtlCaption>ChargeDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChrgAmt</PageCtlName>    <PageCtlCaption>Charge Value</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChrgID</PageCtlName>    <PageCtlCaption>Charge ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChrgTyp</PageCtlName>    <PageCtlCaption>ChrgTyp</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChrgType</PageCtlName>    <PageCtlCaption>Charge Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CyID</PageCtlName>    <PageCtlCaption>Currency ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DurSlab</PageCtlName>    <PageCtlCaption>Duration Slab</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DurSlabID</PageCtlName>    <PageCtlCaption>DurSlabID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DurSlabType</PageCtlName>    <PageCtlCaption>Duration Slab Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Opbrid</PageCtlName>    <PageCtlCaption>Opbrid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PercSlabID</PageCtlName>    <PageCtlCaption>PercSlabID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PercSlabType</PageCtlName>    <PageCtlCaption>Percentage Slab Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerSlab</PageCtlName>    <PageCtlCaption>Percentage Slab</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Product Charges Entity</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PKID</PageCtlName>    <PageCtlCaption>PKID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdChrgID</PageCtlName>    <PageCtlCaption>Product Charge ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table></DETAIL>"
		Catch
			Throw
		End Try
  End Function


#Region "Section will help to execute the server task"
  Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    Select Case TaskName

      Case Else

    End Select
  End Function
#End Region
End Class
