' Handles the toolbar actions of the product entity view page and fills its captions. Each action
' handler calls a value routine (FnExecuteValues, FnDeleteValues or FnRetValues). A result other
' than "-1" shows the message page for the current toolbar code in ToolTxt. A result of "-1"
' carries on with that action's own steps. The handlers share ViewState flags ClrKeyFlds and
' ClrNonKeyFlds, which ProcCancelAction, ProcEditAction, ProcAddAction and ProcViewPgOpenAction
' set and ProcClearAction later reads to decide which field groups to wipe. Client behaviour is
' driven by startup scripts registered under fixed keys ("focus", "OMTask", "DefaultOMTask",
' "ChangeToPreTBAction"), so a later registration under the same key within one request has no
' effect.
Imports System.Xml
Imports WELNONOFRW.FRW
Imports WELNONO.TTDates
Imports WELNONO.TTDataSetMgr
Imports WELNONO.TTDBCall
Imports DEPOSITS.OM_DEPOSITS
Imports DEPOSITS.DAL_DEPOSITS
Imports TTTextSearch
Partial Public Class UL_ProductEnt_View
    Inherits System.Web.UI.Page

#Region "Action Codes"

    ''' <summary>
    ''' Runs FnExecuteValues. A result other than "-1" shows the message page for the trimmed
    ''' toolbar code. On "-1" it stores "-1" in HdnErrMsgTxt and shows the message page with "E" and
    ''' the True flag.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            ' Declared without a type, so StrError is Object and the comparison with "-1" is done
            ' late-bound as a string compare.
            Dim StrError
            StrError = FnExecuteValues()
            If StrError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack, so the Try block
            ' adds no handling of its own; the same holds for every Catch in this file.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same branching as ProcExecuteAction, but driven by FnDeleteValues. On "-1" the controls are
    ''' refilled from the dataset before the message page is shown with "N" instead of "E".
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim StrError
            StrError = FnDeleteValues()
            If StrError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns the page to key entry. It clears the status bar spans and their entity columns,
    ''' hides Xml2, resets the OM task to the default and clears the controls and dataset. It then
    ''' hides the non-key fields and sets both clear flags so that the next ProcClearAction wipes
    ''' both field groups.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Controls on the parent form are only cleared when this page is not running as a
            ' child page.
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            ' The entity columns are blanked together with the status bar spans above so the shown
            ' status and the stored status stay in step.
            FnChangeColValues("evRecStatus", "")
            FnChangeColValues("evRecModifiedStatus", "")
            FnChangeColValues("evModifiedBy", "")
            FnChangeColValues("evModifiedDate", "")
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is the second segment of HdnPageQryStrVal plus "PrntTlBarAXN", so
            ' each parent screen has its own stored toolbar action, which is blanked here.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = ViewState("DefaultOMTask")
            ' The late-bound compare treats an empty string like Nothing, so neither a missing nor
            ' an empty default task registers a script. A real task is registered under the
            ' "DefaultOMTask" key because IsFromPB is True.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), True)

            End If
            FnChangeColValues("evTaskName", "")

            ' Controls are cleared before the dataset and the key controls, and the non-key fields
            ' are hidden last.
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False)

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Clears only the groups whose ViewState flag is True; a missing flag compares as False and
    ''' leaves that group alone. Focus moves to the first control of a cleared group only if no
    ''' "focus" script was registered earlier in the request, so a SetFocus call made before this
    ''' keeps its target.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                '---change the focus if the focuse ctrl is not set to failed
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstKCtl()
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                '---change the focus if the focuse ctrl is not set to failed
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstCtl()
            End If
            ' The dataset is cleared on every call, whatever the two flags say.
            FnClearDataset()
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads the record through FnRetValues for editing. A result other than "-1" shows the message
    ''' page. On "-1" it fills the controls, shows the non-key fields, enables the buttons and sets
    ''' both clear flags to False so a later Clear keeps every field.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim StrError
            StrError = FnRetValues
            If StrError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                ' When the record's modified status is "Y", the toolbar code plus "#D|Y" goes into
                ' HdnDynTlBrChange; for example a toolbar code of "M" becomes "M#D|Y".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y"
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True)
                FnEnableBtnCtls(True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Like ProcEditAction, but the non-key controls (and the parent form's when not a child page)
    ''' are emptied before the dataset is loaded. ClrNonKeyFlds is set to True, so a later Clear
    ''' wipes the non-key fields and keeps the key fields.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim StrError
            StrError = FnRetValues
            If StrError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                If IsChildPage = False Then FnClearParentFrmCtls()
                FnClearCtls()
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True)
                FnEnableBtnCtls(True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Opens the page named by StrOpenPageName with a rebuilt query string: ACR from segment 4, MID
    ''' from 1, SCR from 2 and MPT from 3 of HdnPageQryStrVal, plus CHILD=YES on a child page. A
    ''' result other than "-1" shows the message page, sets DoLdCMenu to "N" and returns without
    ''' redirecting.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try

            Dim StrMenuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrPrntScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrPrntScrMPT As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAccReq As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Dim StrError
            StrError = FnRetValues()
            If StrError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            Else
                ' Entity columns and dataset fields are stored before the redirect so the opened
                ' page can take them from storage and the session.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
                ViewState("DoLdCMenu") = "Y"
            End If
            If IsChildPage = True Then
                ' Redirect with False does not end the response or throw, so code after it still
                ' runs; nothing follows in this method.
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAccReq & "&MID=" & StrMenuID & "&SCR=" & StrPrntScrID & "&MPT=" & StrPrntScrMPT & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAccReq & "&MID=" & StrMenuID & "&SCR=" & StrPrntScrID & "&MPT=" & StrPrntScrMPT, False)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Switches the page into view mode. The toolbar code is forced to "V" and the toolbar is
    ''' rebuilt before the dataset is loaded. The non-key fields are shown with False as the second
    ''' argument, and the edit and sub controls are disabled while the buttons stay enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Picks the screen type from ViewState("ScrType"). When that is not set, it uses "Y" if the
    ''' page has a child page and "N" otherwise. For example, with no ScrType and a child page the
    ''' script becomes objTB.Build('Y');objTB.fnChangeTBBtn('Y'); and HdnScrType holds "Y".
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strScript As String
            Dim StrScrType As String
            If ViewState("ScrType") <> Nothing Then
                StrScrType = ViewState("ScrType")

            Else
                If blnHasChildPage = True Then
                    StrScrType = "Y"
                Else
                    StrScrType = "N"
                End If
            End If
            HdnScrType.Value = Trim(StrScrType)
            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');</SCRIPT>"
            ' RegisterStartupScript ignores a second script under a key already registered in this
            ' request, so only the first call per request takes effect.
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Registers a focus script under the "focus" key. ctrl must be the client id of an element in
    ''' the rendered page, and ProcClearAction checks this key before moving focus itself.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScript As String = "<SCRIPT language='javascript'>document.getElementById('" & ctrl & "').focus() </SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' strTaskGroup is raw script text placed between SCRIPT tags. The two keys let one default
    ''' task and one other task both be registered in the same request, each at most once.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strScript As String = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks seven columns in every row of TBLOMTASK and keeps the rows themselves. An empty table
    ''' gives CNT = -1, so the loop does not run. If the table is missing, the Tables lookup returns
    ''' Nothing and the resulting exception is rethrown.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim i, CNT As Int32
            CNT = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For i = 0 To CNT
                With dsFlds.Tables("TBLOMTASK").Rows(i)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub


#End Region

#Region "Other proc"


    '********************************************************************
    'Purpose:   Filling the captions and other buttons from Database    
    'Parameters-ByVal xmlDoc as XMLDoc  
    'Return:    None    
    '********************************************************************
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        ' strPrefix is the menu id (segment 1 of HdnPageQryStrVal). For each DataView row whose
        ' shortened Name matches a PageCtlName in the XML, the row's Value replaces the text of
        ' the first PageCtlCaption sibling.
        Dim strPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            Dim cnt As Integer
            Dim i As Integer
            Dim xPath As String


            Dim xNode As XmlNode
            Dim xNode1 As XmlNodeList

            cnt = DView.Count - 1
            For i = 0 To cnt

                ' Mid is 1-based, so starting at the menu id's length plus 2 drops the menu id
                ' and one separator character from the name before it is matched to PageCtlName.
                xPath = "DETAIL/Table[PageCtlName='" & Mid(DView(i).Item("Name"), Len(strPrefix) + 2) & "']/PageCtlName"
                ' Worked example: with menu id "M12" (length 3), Mid starts at position 5, so the
                ' name "M12_PrdID" is matched as "PrdID".
                xNode = xmlDoc.SelectSingleNode(xPath)
                If Not IsNothing(xNode) Then
                    ' Rows with no matching node, and nodes with no PageCtlCaption child, are left
                    ' unchanged.
                    xNode1 = xNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xNode1.Count > 0 Then
                        xNode1.Item(0).InnerText = DView(i).Item("Value")
                    End If
                End If
            Next

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets each label's text through FnAsgnCaptn, passing the XML document, a default text, the
    ''' control key and a resource lookup. The lookup key is menu id, "_" and the control key, read
    ''' for the language in strlang from the "CAPTION" resources.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try

            Dim strMenuid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' For example, menu id "M12" gives the resource key "M12_PGCaption" for the page
            ' caption.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Product Entity", "PGCaption", objTdll.FNReadResource(strMenuid & "_" & "PGCaption", strlang, "CAPTION"))
            LTTNPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(strMenuid & "_" & "PrdID", strlang, "CAPTION"))
            LVLBPrdShrtDesc.Text = FnAsgnCaptn(xmlDoc, "Short Desc.", "PrdShrtDesc", objTdll.FNReadResource(strMenuid & "_" & "PrdShrtDesc", strlang, "CAPTION"))
            LMULPrdDesc.Text = FnAsgnCaptn(xmlDoc, "Description", "PrdDesc", objTdll.FNReadResource(strMenuid & "_" & "PrdDesc", strlang, "CAPTION"))
            LVLBPrdTopLvl.Text = FnAsgnCaptn(xmlDoc, "Top Level", "PrdTopLvl", objTdll.FNReadResource(strMenuid & "_" & "PrdTopLvl", strlang, "CAPTION"))
            LCBOPrdType.Text = FnAsgnCaptn(xmlDoc, "Type", "PrdType", objTdll.FNReadResource(strMenuid & "_" & "PrdType", strlang, "CAPTION"))
            LCBOPrdCatgry.Text = FnAsgnCaptn(xmlDoc, "Category", "PrdCatgry", objTdll.FNReadResource(strMenuid & "_" & "PrdCatgry", strlang, "CAPTION"))

            LVLBNoofWithDrwl.Text = FnAsgnCaptn(xmlDoc, "No. of withdrawal", "NoofWithDrwl", objTdll.FNReadResource(strMenuid & "_" & "NoofWithDrwl", strlang, "CAPTION"))
            LCHKIsMinBaln.Text = FnAsgnCaptn(xmlDoc, "Has Min. Balance", "IsMinBaln", objTdll.FNReadResource(strMenuid & "_" & "IsMinBaln", strlang, "CAPTION"))
            LVLBMinBalnAmt.Text = FnAsgnCaptn(xmlDoc, "Min. Balance Amount", "MinBalnAmt", objTdll.FNReadResource(strMenuid & "_" & "MinBalnAmt", strlang, "CAPTION"))

            LCHKIsODAllowed.Text = FnAsgnCaptn(xmlDoc, " OD Allowed", "IsODAllowed", objTdll.FNReadResource(strMenuid & "_" & "IsODAllowed", strlang, "CAPTION"))
            LVLBLnPeriodYrs.Text = FnAsgnCaptn(xmlDoc, "Period in Years", "LnPeriodYrs", objTdll.FNReadResource(strMenuid & "_" & "LnPeriodYrs", strlang, "CAPTION"))
            LVLBLnPeriodMns.Text = FnAsgnCaptn(xmlDoc, "Period in Months", "LnPeriodMns", objTdll.FNReadResource(strMenuid & "_" & "LnPeriodMns", strlang, "CAPTION"))
            LVLBLnPeriodDays.Text = FnAsgnCaptn(xmlDoc, "Period in Days", "LnPeriodDays", objTdll.FNReadResource(strMenuid & "_" & "LnPeriodDays", strlang, "CAPTION"))
            LCBOBalnType.Text = FnAsgnCaptn(xmlDoc, "Balance Type", "BalnType", objTdll.FNReadResource(strMenuid & "_" & "BalnType", strlang, "CAPTION"))

            LCHKIsIntDev.Text = FnAsgnCaptn(xmlDoc, "Int. Deviation Applicable", "IsIntDev", objTdll.FNReadResource(strMenuid & "_" & "IsIntDev", strlang, "CAPTION"))

            LVLBPrdName.Text = FnAsgnCaptn(xmlDoc, "Product Name", "PrdName", objTdll.FNReadResource(strMenuid & "_" & "PrdName", strlang, "CAPTION"))
            LVLBAlterId.Text = FnAsgnCaptn(xmlDoc, "Alternate ID", "AlterId", objTdll.FNReadResource(strMenuid & "_" & "AlterId", strlang, "CAPTION"))
            LCHKPerdAllowOverride.Text = FnAsgnCaptn(xmlDoc, "Period Allowoverride", "PerdAllowOverride", objTdll.FNReadResource(strMenuid & "_" & "PerdAllowOverride", strlang, "CAPTION"))
            LCHKIsReqMinIntDue.Text = FnAsgnCaptn(xmlDoc, " Min. Int. Due Applicable", "IsReqMinIntDue", objTdll.FNReadResource(strMenuid & "_" & "IsReqMinIntDue", strlang, "CAPTION"))
            LVLBMinIntDueDay.Text = FnAsgnCaptn(xmlDoc, "Min. Int. Due(in Days)", "MinIntDueDay", objTdll.FNReadResource(strMenuid & "_" & "MinIntDueDay", strlang, "CAPTION"))
            LCHKIsReqMonthBaln.Text = FnAsgnCaptn(xmlDoc, "Mon. Balance Applicable", "IsReqMonthBaln", objTdll.FNReadResource(strMenuid & "_" & "IsReqMonthBaln", strlang, "CAPTION"))
            LVLBMonthBalnDays.Text = FnAsgnCaptn(xmlDoc, "Monthly Balance(in Days)", "MonthBalnDays", objTdll.FNReadResource(strMenuid & "_" & "MonthBalnDays", strlang, "CAPTION"))
            LCBOAcctTxnEntrySeq.Text = FnAsgnCaptn(xmlDoc, "Txn. Entry Seq.", "AcctTxnEntrySeq", objTdll.FNReadResource(strMenuid & "_" & "AcctTxnEntrySeq", strlang, "CAPTION"))
            LVLBMinIntSpread.Text = FnAsgnCaptn(xmlDoc, "Min. Int. Spread", "MinIntSpread", objTdll.FNReadResource(strMenuid & "_" & "MinIntSpread", strlang, "CAPTION"))
            LVLBMaxIntSpread.Text = FnAsgnCaptn(xmlDoc, "Max.Int. Spread", "MaxIntSpread", objTdll.FNReadResource(strMenuid & "_" & "MaxIntSpread", strlang, "CAPTION"))
            LBTNIntParameters.Text = FnAsgnCaptn(xmlDoc, "Interest Parameters", "IntParameters", objTdll.FNReadResource(strMenuid & "_" & "IntParameters", strlang, "CAPTION"))

            LCHKHasRepatriate.Text = FnAsgnCaptn(xmlDoc, "Only for Repatriate", "HasRepatriate", objTdll.FNReadResource(strMenuid & "_" & "HasRepatriate", strlang, "CAPTION"))
            ' From here on, most default texts repeat the control key itself instead of readable
            ' wording.
            LVLBODGracePeriod.Text = FnAsgnCaptn(xmlDoc, "ODGracePeriod", "ODGracePeriod", objTdll.FNReadResource(strMenuid & "_" & "ODGracePeriod", strlang, "CAPTION"))
            LCHKReceiptReq.Text = FnAsgnCaptn(xmlDoc, "ReceiptReq", "ReceiptReq", objTdll.FNReadResource(strMenuid & "_" & "ReceiptReq", strlang, "CAPTION"))
            LVLBPreClsDev.Text = FnAsgnCaptn(xmlDoc, "PreClsDev", "PreClsDev", objTdll.FNReadResource(strMenuid & "_" & "PreClsDev", strlang, "CAPTION"))
            LVLBODIntAllowPerd.Text = FnAsgnCaptn(xmlDoc, "ODIntAllowPerd", "ODIntAllowPerd", objTdll.FNReadResource(strMenuid & "_" & "ODIntAllowPerd", strlang, "CAPTION"))
            LTXTGN_ProductNature.Text = FnAsgnCaptn(xmlDoc, "ProductNature", "ProductNature", objTdll.FNReadResource(strMenuid & "_" & "ProductNature", strlang, "CAPTION"))
            LTXTGN_IntRelatedDet.Text = FnAsgnCaptn(xmlDoc, "IntRelatedDet", "IntRelatedDet", objTdll.FNReadResource(strMenuid & "_" & "IntRelatedDet", strlang, "CAPTION"))
            LTXTGN_MonBalTypeDet.Text = FnAsgnCaptn(xmlDoc, "MonBalTypeDet", "MonBalTypeDet", objTdll.FNReadResource(strMenuid & "_" & "MonBalTypeDet", strlang, "CAPTION"))
            LTXTGN_MatDepDet.Text = FnAsgnCaptn(xmlDoc, "MatDepDet", "MatDepDet", objTdll.FNReadResource(strMenuid & "_" & "MatDepDet", strlang, "CAPTION"))



        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Handles the toolbar codes "G", "H" and "U"; any other code does nothing. Each writes an
    ''' audit entry unless blnFrmShowMsg is True. When the operation tag is "V", it records the code
    ''' in the session, sets the tag and redirects to StrAddPageName. Otherwise it sets the tag,
    ''' loads the values through the matching ProcGet routine and stores them. No return value is
    ''' assigned, so callers always get Nothing.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) As Object
        Try

            Dim StrMenuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrPrntScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrPrntScrMPT As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAccReq As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim = "G" Then
                ' Audit arguments are the session UNQID, "Screen", the user id, the menu id,
                ' today's date formatted with Global_asax.DateFormat and the action label.
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' The session key is the parent screen id plus "CALLED". Session.Add replaces
                    ' any value already stored under that key.
                    Session.Add(StrPrntScrID & "CALLED", "G")
                    '----change the operatontag
                    FnChangeColValues("evOprtnTag", "G")
                    '---Storing the current entity column values into session to avoid roundtrip
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName + "?ACR=" & StrAccReq & "&MID=" & StrMenuID & "&SCR=" & StrPrntScrID & "&MPT=" & StrPrntScrMPT & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccReq & "&MID=" & StrMenuID & "&SCR=" & StrPrntScrID & "&MPT=" & StrPrntScrMPT, False)
                    End If
                    ' Needed because the redirect with False does not stop execution, and without
                    ' it the method would run on to its end.
                    Exit Function
                Else
                    '----change the operatontag

                    FnChangeColValues("evOprtnTag", "G")
                    '-----get the values from database
                    ProcGetDraftAction()
                    '---Storing the current entity column values into session to avoid roundtrip
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                ' Same flow as the "G" branch, logged as "History". In the non-"V" case the values
                ' are loaded through ProcGetHistoryAction.
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrPrntScrID & "CALLED", "H")
                    '----change the operatontag

                    FnChangeColValues("evOprtnTag", "H")

                    '---Storing the current entity column values into session to avoid roundtrip
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName + "?ACR=" & StrAccReq & "&MID=" & StrMenuID & "&SCR=" & StrPrntScrID & "&MPT=" & StrPrntScrMPT & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccReq & "&MID=" & StrMenuID & "&SCR=" & StrPrntScrID & "&MPT=" & StrPrntScrMPT, False)
                    End If
                    ' Leaves straight after the redirect, for the same reason as in the "G"
                    ' branch.
                    Exit Function
                Else
                    '----change the operatontag
                    FnChangeColValues("evOprtnTag", "H")


                    '-----get the values from database

                    ProcGetHistoryAction()

                    '---Storing the current entity column values into session to avoid roundtrip
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                ' Same flow again, logged as "GetUnauthorised". In the non-"V" case the values are
                ' loaded through ProcGetUnauthorised.
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrPrntScrID & "CALLED", "U")
                    '----change the operatontag

                    FnChangeColValues("evOprtnTag", "U")

                    '---Storing the current entity column values into session to avoid roundtrip
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName + "?ACR=" & StrAccReq & "&MID=" & StrMenuID & "&SCR=" & StrPrntScrID & "&MPT=" & StrPrntScrMPT & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccReq & "&MID=" & StrMenuID & "&SCR=" & StrPrntScrID & "&MPT=" & StrPrntScrMPT, False)
                    End If
                    ' Leaves straight after the redirect, for the same reason as in the "G"
                    ' branch.
                    Exit Function
                Else
                    '----change the operatontag
                    FnChangeColValues("evOprtnTag", "U")

                    '-----get the values from database
                    ProcGetUnauthorised()
                    '---Storing the current entity column values into session to avoid roundtrip
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

End Class
