' Runs the page's toolbar actions (delete, cancel, clear, edit, add, open and view) and the
' helpers they share for scripts, child menus and captions. Most actions call a fetch or delete
' routine and compare its result with "-1". On any other result they show the message page with
' the toolbar code. On "-1" they reload the form from the dataset and prepend the toolbar code and
' "#" to HdnDynTlBrChange. Edit, add, cancel and view set the ViewState flags ClrKeyFlds and
' ClrNonKeyFlds, which a later Clear action reads to decide which fields to empty. Browser-side
' effects such as toolbar rebuild, focus, OM tasks and report windows are emitted as keyed startup
' scripts.
Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class UL_PrdIRDetail_View
    Inherits System.Web.UI.Page


#Region "TBPROCESS - Toolbar Actions Procedures"

    Private Sub ProcDeleteAction()
        Try
            Dim strRetVal As Object = FnDeleteValues()
            ' Only "-1" lets the delete go on; any other value stops here with the current toolbar
            ' code. The Object result is compared with a string by late binding.
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                ' Reloads the form before the toolbar string and error marker are set, so the "D"
                ' message page sees the refreshed values.
                FnRetriveFromDs()
                ' Prepends rather than replaces the old value. For example, code "D" with a prior
                ' value "X" gives "D#X".
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcCancelAction()
        Try
            ' Parent-frame fields are cleared only when this page is not hosted as a child page.
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            ' Blanks the stored column values behind the four status-bar labels cleared above, so
            ' the text and the values stay in step.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)

            Me.Xml2.Visible = False
            ' Both flags set to True mean a later Clear action empties key and non-key fields.
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            Me.ViewState("FocusToCtrl") = Nothing
            ' The session key is the screen part (segment 2) of the hidden query-string value plus
            ' "PrntTlBarAXN". Setting it to Nothing drops the parent toolbar action saved for this
            ' screen.
            Session(FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            Me.ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcClearAction()
        Try
            ' When Edit has set both flags to False, no controls are cleared here, but the dataset
            ' below is still cleared.
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' RegisterStartupScript keeps only the first script per key, and SetFocus uses the
                ' key "focus". This check leaves an existing focus request in place.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If

            End If

            If Me.ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                ' If the key-field branch already produced a "focus" script, focus stays on the
                ' key field rather than the first non-key control.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If

            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcEditAction()
        Try
            Dim strRetVal As Object = FnRetValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                ' A modified-status value of "Y" inserts "D|Y:" after the "#". For example, code
                ' "E" with prior value "X" gives "E#D|Y:X".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
                Else
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                End If
                ' Both flags False means a later Clear leaves every field as loaded and only
                ' clears the dataset.
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                ' Buttons are enabled first. A "Y" in HDNDisableAll then locks the data and sub
                ' controls, so the record stays read-only even in edit mode.
                If Me.HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
            End If


        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAddAction()
        Try
            Dim strRetVal As Object = FnRetValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                ' Add clears the entered values before reloading from the dataset. Key fields
                ' survive a later Clear (False) while non-key fields do not (True).
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcMainPgOpenAction()
        Try

            Dim strRetVal As Object
            ' Segments 1 to 4 of the hidden query-string value supply the menu ID, screen, MPT and
            ' ACR values carried into the next page's query string.
            Dim StrMenuId As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            Dim strScr As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            Dim strMPT As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 3)
            Dim strACR As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 4)
            strRetVal = FnRetValues()

            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ' DoLdCMenu records whether the child menu should load. It is "N" when the fetch
                ' fails and "Y" before a redirect.
                Me.ViewState("DoLdCMenu") = "N"
            Else

                ' Entity columns and dataset fields are saved to storage and Session before the
                ' redirect, so the opened page can read them.
                AsgnEntColintoStorage()

                AsgnDsfldsintoSession()
                Me.ViewState("DoLdCMenu") = "Y"

                If IsChildPage = True Then
                    ' Each value is URL-encoded. Passing False to Redirect does not end the
                    ' response at once, so the rest of the page lifecycle still runs. Child pages
                    ' add CHILD=YES.
                    Response.Redirect(StrOpenPageName & "?ACR=" & HttpUtility.UrlEncode(strACR) & "&MID=" & HttpUtility.UrlEncode(StrMenuId) & "&SCR=" & HttpUtility.UrlEncode(strScr) & "&MPT=" & HttpUtility.UrlEncode(strMPT) & "&SCRTYP=" & HttpUtility.UrlEncode(StrScrType) & "&CHILD=YES", False)
                Else
                    Response.Redirect(StrOpenPageName & "?ACR=" & HttpUtility.UrlEncode(strACR) & "&MID=" & HttpUtility.UrlEncode(StrMenuId) & "&SCR=" & HttpUtility.UrlEncode(strScr) & "&MPT=" & HttpUtility.UrlEncode(strMPT) & "&SCRTYP=" & HttpUtility.UrlEncode(StrScrType), False)
                End If
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcViewPgOpenAction()
        Try
            ' Forces the view code "V" before the toolbar script is built and before the code is
            ' written into HdnDynTlBrChange.
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            ' Shows the non-key fields, disables data and sub controls, and keeps the buttons
            ' enabled, so the record is read-only but navigable.
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

#End Region
#Region "Others Procedures"
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strTBScript As String
            Dim sScrType As String
            ' VB treats an empty string as equal to Nothing, so an empty stored ScrType also falls
            ' back to the child-page default: "Y" with a child page, otherwise "N".
            If Me.ViewState("ScrType") <> Nothing Then
                sScrType = Me.ViewState("ScrType")
            Else
                If blnHasChildPage = True Then
                    sScrType = "Y"
                Else
                    sScrType = "N"
                End If
            End If
            HdnScrType.Value = Trim(sScrType)
            ' The screen type is JavaScript-encoded because it sits inside single-quoted literals
            ' passed to objTB.Build and objTB.fnChangeTBBtn.
            strTBScript = "<SCRIPT language='javascript'>objTB.Build('" & HttpUtility.JavaScriptStringEncode(Trim(sScrType)) & "');objTB.fnChangeTBBtn('" & HttpUtility.JavaScriptStringEncode(Trim(sScrType)) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strTBScript)
        Catch
            Throw
        End Try
    End Sub
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocusScript As String
            Dim strCtrl As String = HttpUtility.JavaScriptStringEncode(ctrl)
            ' The script checks the element's disabled flag before calling focus(), so a disabled
            ' target is skipped instead of focused.
            strFocusScript = "<SCRIPT language='javascript'>if (document.getElementById('" & strCtrl & "').disabled == false){document.getElementById('" & strCtrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strFocusScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' strTaskGroup is inserted unchanged as the script body. The two keys let a default task
    ''' (IsFromPB True) and a regular task both register in one request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strOMTaskScript As String
            strOMTaskScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strOMTaskScript)
            Else
                RegisterStartupScript("DefaultOMTask", strOMTaskScript)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim iRow As Integer
            ' Every row is kept, but its seven control-setting columns are blanked. The TBLOMTASK
            ' table must exist in dsFlds.
            For iRow = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(iRow)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As DataView)
        Dim strMenuID As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
        Try

            Dim xNodeList As XmlNodeList
            Dim xNode As XmlNode
            Dim i As Integer
            Dim strSrchStr As String

            For i = 0 To DView.Count - 1

                ' Mid skips the menu ID plus one separator character. With menu ID "M01" (length
                ' 3), the name "M01_PrdID" is read from position 5, giving "PrdID".
                strSrchStr = "DETAIL/Table[PageCtlName='" & Mid(DView(i)("Name"), strMenuID.Length + 2) & "']/PageCtlName"
                xNode = xmlDoc.SelectSingleNode(strSrchStr)

                ' Rows with no matching PageCtlName are skipped. Only the first PageCtlCaption
                ' under the matched Table node is overwritten with the row's Value.
                If Not IsNothing(xNode) Then
                    xNodeList = xNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xNodeList.Count > 0 Then
                        xNodeList.Item(0).InnerText = DView(i)("Value")
                    End If
                End If
            Next i
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim rels As DataRelation
            Dim dsXmlData As New DataSet
            Dim m As Integer
            Dim z As Integer
            Dim StrMnuId As String
            Dim strXmlStr As String
            Dim XmlMenuDoc As New XmlDocument
            ' A non-empty MID in the query string wins; otherwise the menu ID comes from segment 1
            ' of the hidden value.
            If Not Request.QueryString("MID") = "" Then
                StrMnuId = Request.QueryString("MID")
            Else
                StrMnuId = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            End If

            ' The first argument joins the user ID, the screen segment, the formatted current
            ' date, two spaces and the time of day.
            dsXmlData = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMnuId, Session("evJobRole"))

            dsXmlData.DataSetName = "menubars"
            If dsXmlData.Tables.Count > 0 Then
                dsXmlData.Tables(0).TableName = "menus"
                ' A first column named "Exit" hides the menu and stops before any XML is built.
                If dsXmlData.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Me.Xml2.Visible = False
                    Exit Sub
                End If
            End If

            If dsXmlData.Tables.Count > 1 Then
                If dsXmlData.Tables(1).Rows.Count = 0 Then
                    Me.Xml2.Visible = False
                    Exit Sub
                End If
                dsXmlData.Tables(1).TableName = "items"
                ' Nests items under menus by column 0 of each table. With createConstraints True,
                ' duplicate parent keys raise an exception.
                rels = New DataRelation("items", dsXmlData.Tables(0).Columns(0), dsXmlData.Tables(1).Columns(0), True)
                dsXmlData.Relations.Add(rels)
                rels.Nested = True
            End If

            ' The loop renames table 1 again, to "items1", and chains each table's column 1 to the
            ' next table's column 0. With three tables the result is menus > items1 > items2.
            For m = 1 To dsXmlData.Tables.Count - 1
                dsXmlData.Tables(m).TableName = "items" & m
                If m + 1 <= dsXmlData.Tables.Count - 1 Then
                    rels = New DataRelation("items" & m, dsXmlData.Tables(m).Columns(1), dsXmlData.Tables(m + 1).Columns(0), True)
                    dsXmlData.Relations.Add(rels)
                    rels.Nested = True
                End If
            Next
            strXmlStr = dsXmlData.GetXml()
            If dsXmlData.Tables.Count > 1 Then
                For z = 1 To dsXmlData.Tables.Count - 1
                    ' Folds every numbered element name back to "items", so each menu level has
                    ' the same tag. The closing ">" keeps "<items1>" from matching "<items10>".
                    strXmlStr = Replace(strXmlStr, "<items" & z & ">", "<items>", 1, -1, CompareMethod.Binary)
                    strXmlStr = Replace(strXmlStr, "</items" & z & ">", "</items>", 1, -1, CompareMethod.Binary)
                Next
            End If
            ' With no tables at all, Xml2 keeps its earlier document and visibility.
            If dsXmlData.Tables.Count > 0 Then
                XmlMenuDoc.LoadXml(strXmlStr)
                Me.Xml2.Document = XmlMenuDoc
                Me.Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' The path is encoded for the single-quoted window.open argument. Reusing the window
            ' name "OpenReport" sends repeated reports to the same window.
            StrReportPath = HttpUtility.JavaScriptStringEncode(StrReportPath)
            Dim strclscriptrpt As String
            strclscriptrpt = "<script language='javascript'>window.open('" & StrReportPath & _
                                "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')" & _
                                "</script>"
            RegisterStartupScript("OpenReport", strclscriptrpt)

        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' This method is used to populate the captions of the page controls
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        Try
            Dim strMenuID As String
            strMenuID = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            ''ADDITIONAL CONTROLS FOR IRDetail
            Me.LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Product Interest Rate Detail", "PGCaption", Me.objTdll.FNReadResource(strMenuID & "_PGCaption", strlang, "CAPTION"))
            Me.LVLBPerSlab.Text = FnAsgnCaptn(xmlDoc, "Percenatage Slab", "PerSlab", Me.objTdll.FNReadResource(strMenuID & "_PerSlab", strlang, "CAPTION"))
            Me.LCHKIsRevActLvl.Text = FnAsgnCaptn(xmlDoc, "IsRevActLvl", "IsRevActLvl", Me.objTdll.FNReadResource(strMenuID & "_IsRevActLvl", strlang, "CAPTION"))
            Me.LVLBPreClsROI.Text = FnAsgnCaptn(xmlDoc, "PreClsROI", "PreClsROI", Me.objTdll.FNReadResource(strMenuID & "_PreClsROI", strlang, "CAPTION"))
            Me.LVLBDurSlab.Text = FnAsgnCaptn(xmlDoc, "Duration Slab", "DurSlab", Me.objTdll.FNReadResource(strMenuID & "_DurSlab", strlang, "CAPTION"))
            Me.LVLBAmtSlab.Text = FnAsgnCaptn(xmlDoc, "Amount Slab", "AmtSlab", Me.objTdll.FNReadResource(strMenuID & "_AmtSlab", strlang, "CAPTION"))
            Me.LVLBPenalROI.Text = FnAsgnCaptn(xmlDoc, "PenalROI", "PenalROI", Me.objTdll.FNReadResource(strMenuID & "_PenalROI", strlang, "CAPTION"))
            Me.LVLBPenalty.Text = FnAsgnCaptn(xmlDoc, "Penalty", "Penalty", Me.objTdll.FNReadResource(strMenuID & "_Penalty", strlang, "CAPTION"))
            Me.LVLBExpiryROI.Text = FnAsgnCaptn(xmlDoc, "ExpiryROI", "ExpiryROI", Me.objTdll.FNReadResource(strMenuID & "_ExpiryROI", strlang, "CAPTION"))

            Me.LCBODurSlabType.Text = FnAsgnCaptn(xmlDoc, "DurSlabType", "DurSlabType", Me.objTdll.FNReadResource(strMenuID & "_DurSlabType", strlang, "CAPTION"))
            Me.LCBOAmtSlabType.Text = FnAsgnCaptn(xmlDoc, "AmtSlabType", "AmtSlabType", Me.objTdll.FNReadResource(strMenuID & "_AmtSlabType", strlang, "CAPTION"))
            Me.LCBOPerSlabType.Text = FnAsgnCaptn(xmlDoc, "PerSlabType", "PerSlabType", Me.objTdll.FNReadResource(strMenuID & "_PerSlabType", strlang, "CAPTION"))
            Me.LCBOIRType.Text = FnAsgnCaptn(xmlDoc, "Int.Rate Type", "IRType", Me.objTdll.FNReadResource(strMenuID & "_IRType", strlang, "CAPTION"))
            Me.LVLBROI.Text = FnAsgnCaptn(xmlDoc, "ROI", "ROI", Me.objTdll.FNReadResource(strMenuID & "_ROI", strlang, "CAPTION"))
            Me.LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", Me.objTdll.FNReadResource(strMenuID & "_PrdID", strlang, "CAPTION"))
            Me.LCBOCyID.Text = FnAsgnCaptn(xmlDoc, "Currency ", "CyID", Me.objTdll.FNReadResource(strMenuID & "_CyID", strlang, "CAPTION"))
            Me.LTTDEffDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Effect Date", "EffDate", Me.objTdll.FNReadResource(strMenuID & "_EffDate", strlang, "CAPTION"))
            Me.LTXTGN_IRDetails.Text = FnAsgnCaptn(xmlDoc, "IRDetails", "IRDetails", Me.objTdll.FNReadResource(strMenuID & "_IRDetails", strlang, "CAPTION"))


        Catch
            Throw
        End Try
    End Sub
#End Region
End Class
