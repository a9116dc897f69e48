Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Xml
Imports System.Xml.XPath
Imports System.Web.HttpServerUtility
Imports System.Math
Imports System.Convert
Imports Microsoft.VisualBasic.DateTime
Imports Microsoft.VisualBasic.ControlChars
Imports System.Web.UI.Control
Imports TTProcDBCommon
Imports DAL_DEPOSITS.UL_ProdCharges_Add
Imports DAL_DEPOSITS.UL_ProdCharges_Add.DAL_UL_ProdCharges_Add
Imports OM_DEPOSITS.UL_ProdCharges_Add.OM_UL_ProdCharges_Add
Imports OM_DEPOSITS.UL_ProdCharges_Add
Imports TTDateWeb.DateWeb
Imports TTDateWebYear.DateWebYear
Imports TTIPAddress.IPAddress
Imports TTAuditTrail.DAL_AuditTrial
Imports System.Web.Services.Protocols
Partial Class UL_ProdCharges_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns the screen to its empty start. Status labels and their look-up buffer entries are
    ''' blanked and the default OM task is registered again. Then data controls, dataset and key
    ''' controls are cleared and the non-key fields hidden.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            If Not IsChildPage Then
                'Clear the Parent form controls
                FnClearParentFrmCtls()
                ' Parent form controls are touched only on a top-level page.
                FnClearParentFrmKeyCtls()
                'Do not Clear The Hiddeen Controls 
            End If
            'Clear The Text Box Controls 
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            'Clear the look up data buffer in the case of hit on action bar when look up is in view status with data 
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            'To hide the XML Button , if it is in visible state due to less screen resulation,Pls do not comment this line.
            Xml2.Visible = False
            'Others
            ViewState("ClrKeyFlds") = True
            ' With both flags True, the next ProcClearAction clears key and non-key fields.
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            'Clear the Parent action session variable
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID) & "PrntTlBarAXN") = Nothing
            'OMTask Start when Screen comes from Hit on ActionBar
            ViewState("OMTaskGroup") = ViewState("DefaultOMTask")
            ' The late-bound comparison treats Nothing as an empty string, so a missing or empty
            ' task group registers no script.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), True)
            End If
            'Clear the Task Name
            FnChangeColValues("evTaskName", "", False)
            'Clear all the screen data element controls 
            FnClearCtls()
            FnClearDataset()
            'Below are the common call to all the screen
            'Clear all the Key data element controls 
            FnClearKeyCtls()
            'Hide the non-keyfields table
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcClearAction()
        Try
            ' An unset flag compares as False, so before any action sets these flags only the
            ' dataset is cleared.
            If ViewState("ClrKeyFlds") = True Then
                'Clear all the non-key and non-data element controls 
                FnClearKeyCtls()
                If Not IsChildPage Then
                    'Clear the Parent form controls
                    FnClearParentFrmKeyCtls()
                    'Clear the Hidden Controls is not required because assign part takes care of it.
                End If
                ' Skips the default focus when a control already asked for focus this request
                ' under the "focus" key.
                If IsStartupScriptRegistered("focus") = False Then
                    'The below function is used to set the focus to the first key field
                    FnFocusToFirstKCtl()
                End If
            End If
            'Clear all the non-key and data element controls 
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    'Clear the Parent form controls
                    FnClearParentFrmCtls()
                    'Clear the Hidden Controls is not required because assign part takes care of it.
                End If
                If IsStartupScriptRegistered("focus") = False Then
                    'The below function is used to set the focus to the first control 
                    FnFocusToFirstCtl()
                End If
            End If
            'No need to clear the hiddden controls on clear 
            'Below are the common call to all the screen
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcEditAction()
        Try
            'To check the whether edit or delete is hit with out query 
            Dim ret As Object
            ret = FnRetValues()
            ' Any result other than "-1" shows the message page and leaves all the screen state
            ' below untouched.
            If ret <> "-1" Then
                'Calling the procedure to display the the parent screen values into the control
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            ' The flag is appended to the current toolbar value, so a ToolTxt of "E" becomes
            ' "E#D|Y".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y"
            End If
            'Retriving the data from dataset to screen 
            FnRetriveFromDs()
            ' With both flags False, a later clear keeps key and non-key values, so edited data
            ' survives it.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            'To show all non-key fields into the screen
            FnShowNonKeyFlds(True, True)
            'To enable all the controls 
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAddAction()
        Try
            'To check the whether edit or delete is hit with out query 
            Dim ret As Object
            ret = FnRetValues()
            If ret <> "-1" Then
                'Calling the procedure to display the the parent screen values into the control
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            ' Non-key controls are emptied before the dataset is read back, so values from a
            ' previous record do not remain.
            If Not IsChildPage Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            'Retriving the data from dataset to screen 
            FnRetriveFromDs()
            ' Unlike edit, non-key fields stay clearable, so a clear after add wipes entered
            ' values but keeps the keys.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            'To show all non-key fields into the screen
            FnShowNonKeyFlds(True, True)
            'To enable all the controls 
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    'for View and Modify
    Private Sub ProcMainPgOpenAction()
        ' Stores the screen state in session, then sends the user to the query page with the same
        ' four values, adding CHILD=YES for a child page.
        Dim strMnuId, strScrId, strScrPath, strAcRgts As String
        Dim retVal As Object
        Try
            ' Positions 1 to 4 of the pipe-separated hidden value are menu id, screen id, menu
            ' path and access rights.
            strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId)
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)
            strScrPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuPath)
            strAcRgts = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.AccessRights)
            retVal = FnRetValues()
            ' On failure the message page is shown and the context menu is marked not to load.
            If retVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            'Assign the controls data to the session variables (Pls place the AsgnEntColintoStorage after the above block only (If exist) )
            AsgnEntColintoStorage()
            'Assign the dataset fields values into session variables 
            AsgnDsfldsintoSession()
            ' Set before the redirect; the early exit above leaves it "N".
            ViewState("DoLdCMenu") = "Y"
            'Used to redirect the controls into its main page (i.e. QryPage ScreenID (page with Query Condition)  
            If IsChildPage Then
                ' endResponse False lets the request finish instead of aborting the thread, so no
                ' ThreadAbortException reaches the Catch.
                Response.Redirect(StrOpenPageName & "?ACR=" & strAcRgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & strAcRgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath, False)
            End If
        Catch
            Throw
        End Try
    End Sub
    'for view
    Private Sub ProcViewPgOpenAction()
        Try
            'Set the hidden variable to know which control is called on MPG
            ToolTxt.Value = "V"
            'Changing the toolbar status to Pre Edit mode of Preedit
            FnChangeToPreTBAction()
            'Retriving the data from dataset to screen 
            FnRetriveFromDs()
            ' Key and non-key values are kept for viewing. Data controls are disabled below while
            ' the buttons stay enabled.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            'Show non keyfields 
            FnShowNonKeyFlds(True, False)
            'Disable all the controls on main page
            FnEnableCtls(False)
            'Disable all the controls on sub page
            FnEnableSubCtls(False)
            'To enable all the controls 
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    Private Sub FnChangeToPreTBAction()
        Try
            Dim strScript As String
            Dim strStatus As String
            ' As with the task group, an empty ScrType counts as Nothing. The order is stored
            ' ScrType, then "Y" for a page with children, else "N".
            If ViewState("ScrType") <> Nothing Then
                strStatus = ViewState("ScrType")
            ElseIf blnHasChildPage Then
                strStatus = "Y"
            Else
                strStatus = "N"
            End If
            'Changing the toolbar status to Pre Edit mode of Preedit
            HdnScrType.Value = Trim(strStatus)
            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strStatus) & "');objTB.fnChangeTBBtn('" & Trim(strStatus) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch
            Throw
        End Try
    End Sub

    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocus As String
            ' Every focus request uses the key "focus", and a key registers only once per request.
            ' The first focus request wins and later ones are dropped.
            strFocus = "<SCRIPT language='javascript'>document.getElementById('" & ctrl & "').focus() </SCRIPT>"
            RegisterStartupScript("focus", strFocus)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strScript As String
            ' strTaskGroup is written out as the body of the script block, so it must be
            ' JavaScript source.
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            ' Separate keys let the default task from an action-bar hit and a normal task both run
            ' in the same request.
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    'Clear the TTMSGOMTASK Dataset Rows
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim DSRow As DataRow
            Dim MaxRowCount, RowCount As Integer

            ' Rows are blanked, not removed, so the row count is unchanged. An empty table runs no
            ' passes, and a missing TBLOMTASK table throws.
            MaxRowCount = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For RowCount = 0 To MaxRowCount
                DSRow = dsFlds.Tables("TBLOMTASK").Rows(RowCount)
                DSRow("CTLID") = ""
                DSRow("ENABLE") = ""
                DSRow("VISIBLE") = ""
                DSRow("READONLY") = ""
                DSRow("ROWHIDE") = ""
                DSRow("CLEARCTL") = ""
                DSRow("FOCUSTOCTRL") = ""
                DSRow = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub
    'Assign Control Value to normal caption
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strPgCtlNm As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId)
        Try
            Dim strXpath, varParentNode As String
            Dim intPosCnt As Integer
            For intPosCnt = 0 To DView.Count - 1
                ' Mid is 1-based, so starting at the prefix length plus 2 drops the prefix and one
                ' separator. With strPgCtlNm "ABC" and Name "ABC_PrdID", Mid starts at 5 and gives
                ' "PrdID".
                strXpath = "DETAIL/Table[PageCtlName='" & Mid(DView(intPosCnt)("Name"), strPgCtlNm.Length + 2) & "']/PageCtlName"
                Dim xmlSlctNd As XmlNode = xmlDoc.SelectSingleNode(strXpath)
                If Not IsNothing(xmlSlctNd) Then
                    ' Only the first PageCtlCaption under the matched node is changed. A view row
                    ' with no matching node is skipped.
                    Dim xmlChildNd As XmlNodeList = xmlSlctNd.ParentNode.SelectNodes("PageCtlCaption")
                    'To Assign The Caption to control caption
                    If xmlChildNd.Count > 0 Then
                        xmlChildNd.Item(0).InnerText = DView(intPosCnt)("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            'Here Mentioed Label and Tool Tip Details Page Wise 
            'To Assign the caption into captions
            Dim strPgCtlNm As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId)

            ' Resource keys take the form strPgCtlNm & "_" & the short control name, the same
            ' prefix form stripped in ProcAsgnCaptn.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Product Charges Entity", "PGCaption", objTdll.FNReadResource(strPgCtlNm & "_PGCaption", strlang, "CAPTION"))
            LTXTPerSlab.Text = FnAsgnCaptn(xmlDoc, "Percentage Slab", "PerSlab", objTdll.FNReadResource(strPgCtlNm & "_PerSlab", strlang, "CAPTION"))
            LLBLPrdChrgID.Text = FnAsgnCaptn(xmlDoc, "Product Charge ID", "PrdChrgID", objTdll.FNReadResource(strPgCtlNm & "_PrdChrgID", strlang, "CAPTION"))
            LCHKAllowOverride.Text = FnAsgnCaptn(xmlDoc, "Allow Override", "AllowOverride", objTdll.FNReadResource(strPgCtlNm & "_AllowOverride", strlang, "CAPTION"))
            LTXTAmtSlab.Text = FnAsgnCaptn(xmlDoc, "Amount Slab", "AmtSlab", objTdll.FNReadResource(strPgCtlNm & "_AmtSlab", strlang, "CAPTION"))
            LTXTDurSlab.Text = FnAsgnCaptn(xmlDoc, "Duration Slab", "DurSlab", objTdll.FNReadResource(strPgCtlNm & "_DurSlab", strlang, "CAPTION"))
            LCBODurSlabType.Text = FnAsgnCaptn(xmlDoc, "Duration Slab Type", "DurSlabType", objTdll.FNReadResource(strPgCtlNm & "_DurSlabType", strlang, "CAPTION"))
            LCBOAmtSlabType.Text = FnAsgnCaptn(xmlDoc, "Amount Slab Type", "AmtSlabType", objTdll.FNReadResource(strPgCtlNm & "_AmtSlabType", strlang, "CAPTION"))
            LCBOPercSlabType.Text = FnAsgnCaptn(xmlDoc, "Percentage Slab Type", "PercSlabType", objTdll.FNReadResource(strPgCtlNm & "_PercSlabType", strlang, "CAPTION"))
            LCBOChrgType.Text = FnAsgnCaptn(xmlDoc, "Charge Type", "ChrgType", objTdll.FNReadResource(strPgCtlNm & "_ChrgType", strlang, "CAPTION"))
            LTTNChrgAmt.Text = FnAsgnCaptn(xmlDoc, "Charge Value", "ChrgAmt", objTdll.FNReadResource(strPgCtlNm & "_ChrgAmt", strlang, "CAPTION"))
            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(strPgCtlNm & "_PrdID", strlang, "CAPTION"))
            LCBOCyID.Text = FnAsgnCaptn(xmlDoc, "Currency ID", "CyID", objTdll.FNReadResource(strPgCtlNm & "_CyID", strlang, "CAPTION"))
            LTXTChrgID.Text = FnAsgnCaptn(xmlDoc, "Charge ID", "ChrgID", objTdll.FNReadResource(strPgCtlNm & "_ChrgID", strlang, "CAPTION"))
            LTXTGN_ChargeDetails.Text = FnAsgnCaptn(xmlDoc, "ChargeDetails", "ChargeDetails", objTdll.FNReadResource(strPgCtlNm & "_ChargeDetails", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Handles G (draft), H (history) and U (unauthorised) from ToolTxt; any other letter does
    ''' nothing. Declared without a return type and never assigned, it always returns Nothing.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            'Set the hidden variable to know which tool bar button is clicked 
            Dim strMnuId, strScrId, strScrPath, strAcRgts As String
            strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId)
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)
            strScrPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuPath)
            strAcRgts = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.AccessRights)
            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then
                    ' Audit rows are written only when blnFrmShowMsg is False. The date is
                    ' Now.Date in Global_asax.DateFormat, so it carries no time of day.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In view mode the action does not run on this page. The letter is left under
                ' screen id & "CALLED", state is stored, and the add page is opened. Session.Add
                ' replaces any earlier value under that key.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G", False)
                    'Assign the controls values to session  variables
                    AsgnEntColintoStorage()
                    'Assign the dataset fields values into session variables 
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & strAcRgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strAcRgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath, False)
                    End If
                    ' Redirect is called with endResponse False, so the page keeps running, and
                    ' Exit Function stops the rest of this branch.
                    Exit Function
                Else
                    FnChangeColValues("evOprtnTag", "G", False)
                    'Calling the Get draft Action for the controls
                    ProcGetDraftAction()
                    'Assign the controls values to session  variables
                    AsgnEntColintoStorage()
                    'Assign the dataset fields values into session variables 
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H", False)
                    'Assign the controls values to session  variables
                    AsgnEntColintoStorage()
                    'Assign the dataset fields values into session variables 
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & strAcRgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strAcRgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath, False)
                    End If

                    Exit Function
                Else
                    FnChangeColValues("evOprtnTag", "H", False)
                    'Calling the Get history Action for the controls
                    ProcGetHistoryAction()
                    'Assign the controls values to session  variables
                    AsgnEntColintoStorage()
                    'Assign the dataset fields values into session variables 
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U", False)
                    'Assign the controls values to session  variables
                    AsgnEntColintoStorage()
                    'Assign the dataset fields values into session variables 
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & strAcRgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strAcRgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath, False)
                    End If

                    Exit Function
                Else
                    FnChangeColValues("evOprtnTag", "U", False)
                    'Calling the Get unauthorised Action for the controls
                    ProcGetUnauthorised()
                    'Assign the controls values to session  variables
                    AsgnEntColintoStorage()
                    'Assign the dataset fields values into session variables 
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    'To get the Item Details
    Private Function FnGetIt()
        Try
            ' Upper-cased so the lookup ignores case. A post without a txtGetIt field throws here.
            Dim strGetIt As String = Request.Form("txtGetIt").ToUpper
            Dim colGetIt As New Collection
            Dim retVariant As Object

            colGetIt = objUIFunctions.FnGetItCommon(strGetIt, FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID), Session("evUsrId"), Session("evJobRole"))
            ' With no match, focus returns to the box and nothing else changes.
            If IsNothing(colGetIt) = True Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' Only -1 (True) leads to a jump.
            If colGetIt("HasValues") = -1 Then
                ' This saves the whole hidden value. It is put back at the
                ' end so this page keeps its own string after the jump is set up.
                Dim strOldHdnVal As String = HdnPageQryStrVal.Value
                ' Built in the same menu id|screen id|menu path|access rights order that
                ' FnRetPageHdnVal positions 1 to 4 read.
                HdnPageQryStrVal.Value = colGetIt("MnuId") + "|"
                HdnPageQryStrVal.Value += colGetIt("ScreenId") + "|"
                HdnPageQryStrVal.Value += colGetIt("MenuPath") + "|"
                HdnPageQryStrVal.Value += colGetIt("AccessRights")
                ' The CALLED value is acronym, type, mode and key fields joined by StrSeperator,
                ' with no trailing separator.
                Session.Item(colGetIt("ScreenId") & "CALLED") = colGetIt("ScrAcronym") + StrSeperator
                'If the conditions comes then here they was list below
                Session.Item(colGetIt("ScreenId") & "CALLED") += colGetIt("ScrType") + StrSeperator
                Session.Item(colGetIt("ScreenId") & "CALLED") += colGetIt("Mode") + StrSeperator
                Session.Item(colGetIt("ScreenId") & "CALLED") += colGetIt("KeyFields")
                ' ProcCancelAction clears this key again for the screen named in the hidden value.
                Session.Item(colGetIt("ScreenId") & "PrntTlBarAXN") = colGetIt("Mode")

                ' For EV and N screens PageType goes to RegisterStartupScript, so it must carry
                ' the script that opens the window. In every other case it is used as a redirect
                ' URL.
                If colGetIt("SplitLength") > 1 Then
                    Select Case UCase(colGetIt("ScrType"))
                        Case "EV"
                            ' evScrType is set only for EV screens.
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", colGetIt("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", colGetIt("PageType"))
                        Case Else
                            Response.Redirect(colGetIt("PageType"), False)
                    End Select
                Else
                    Response.Redirect(colGetIt("PageType"), False)
                End If
                HdnPageQryStrVal.Value = strOldHdnVal
            End If
        Catch
            Throw
        End Try
    End Function


End Class
