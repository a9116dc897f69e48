' Handles the toolbar actions and caption loading for a product entity form. Each Proc…Action
' method calls one data routine (save, history, draft, unauthorised, execute, delete or retrieve).
' Any result other than "-1" goes to FnShowMsgPage with the current ToolTxt action; a "-1" result
' instead reloads the controls from the dataset and sets which controls are shown or enabled. The
' ViewState flags ClrKeyFlds and ClrNonKeyFlds set by those actions are read later by
' ProcClearAction to decide what to clear, and its "focus" key check lets a focus set by SetFocus
' take precedence over its own default. Startup scripts drive the client toolbar object objTB and
' the task-group script, while ProcAsgnCaptn and ProcAsgnValToCaptn fill captions from an XML
' document and resource lookups.
Imports System.Xml

Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' After a save that returns "-1", reloads the controls from the dataset, marks both key and
    ''' non-key fields for clearing on the next ProcClearAction, sets HdnErrMsgTxt to "-1" and shows
    ''' message page "N". Any other return value goes to the message page with the trimmed ToolTxt
    ''' action instead.
    ''' </summary>
    Private Sub ProcDraftAction()

        Dim ret As Object

        Try

            ret = FnSaveValues()
            ' ret is declared Object, so this is a late-bound comparison against the string "-1";
            ' the same test gates every action method here.
            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If


        Catch
            ' A bare Throw rethrows the original exception unchanged, so errors reach the caller
            ' with their stack intact; every method in this file ends with the same pattern.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Loads history values, then shows the non-key fields with False as the first flag (the draft
    ''' and edit paths pass True) and enables the buttons. Both clear flags are False, so a later
    ''' clear keeps what was loaded.
    ''' </summary>
    Private Sub ProcGetHistoryAction()

        Dim ret As Object

        Try

            ret = FnGetHistoryValues()

            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False


                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)

            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as ProcGetHistoryAction, except that FnShowNonKeyFlds receives True as its first
    ''' argument.
    ''' </summary>
    Private Sub ProcGetDraftAction()

        Dim ret As Object

        Try

            ret = FnGetDraftValues()
            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)

            End If

        Catch
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Reloads the unauthorised values like the history path, but passes False for both
    ''' FnShowNonKeyFlds arguments and disables the key and sub-key controls, leaving only the
    ''' buttons enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()

        Dim ret As Object

        Try

            ret = FnGetUnauthorised()
            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(False, False)

                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)


            End If

        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Follows the same save-then-reset flow as ProcDraftAction; only the toolbar action that
    ''' routes here differs.
    ''' </summary>
    Private Sub ProcApprovalAction()

        Dim ret As Object

        Try

            ret = FnSaveValues()
            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If

        Catch
            Throw
        End Try


    End Sub
    ''' <summary>
    ''' Same save-then-reset flow as ProcDraftAction.
    ''' </summary>
    Private Sub ProcRejectAction()

        Dim ret As Object

        Try

            ret = FnSaveValues()
            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If

        Catch
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' Same save-then-reset flow as ProcDraftAction.
    ''' </summary>
    Private Sub ProcConfirmAction()

        Dim ret As Object

        Try

            ret = FnSaveValues()
            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)

            End If
        Catch
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Unlike the save actions, a "-1" result does not reload from the dataset or change the clear
    ''' flags; it only sets HdnErrMsgTxt and shows message page "E".
    ''' </summary>
    Private Sub ProcExecuteAction()

        Dim ret As Object

        Try

            ret = FnExecuteValues()
            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)


            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If

        Catch
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' After a delete that returns "-1", the controls are refreshed from the dataset and message
    ''' page "N" is shown; the clear flags keep whatever the previous action set.
    ''' </summary>
    Private Sub ProcDeleteAction()

        Dim ret As Object

        Try

            ret = FnDeleteValues()
            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Resets the form to its starting state. It clears the parent-form controls for top-level
    ''' pages, blanks the four status labels and their matching ev columns, hides Xml2 and restores
    ''' the default task group.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is the second value packed in HdnPageQryStrVal followed by
            ' "PrntTlBarAXN", so each such value has its own slot; setting it to Nothing removes
            ' the stored parent toolbar action.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            ' The default task script is registered again under the "DefaultOMTask" key because
            ' IsFromPB is True, so it does not collide with a script registered under "OMTask" in
            ' the same request.
            ViewState("OMTaskGroup") = ViewState("DefaultOMTask")
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), True)
            End If
            FnChangeColValues("evTaskName", "", False)
            ' The controls, dataset and key controls are cleared after both flags are set to True,
            ' and FnShowNonKeyFlds(False, True) then restores the starting layout.
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)

        Catch
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Clears only what the last action flagged: key controls when ClrKeyFlds is True and the other
    ''' controls when ClrNonKeyFlds is True, followed in every case by clearing the dataset. For
    ''' example, after ProcAddAction sets (False, True), the key fields survive and the rest are
    ''' emptied.
    ''' </summary>
    Private Sub ProcClearAction()


        Try

            If ViewState("ClrKeyFlds") = True Then


                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Startup scripts are keyed, so if SetFocus already registered "focus" in this
                ' request, that target is kept and the default first-control focus is skipped; the
                ' non-key branch applies the same check.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If

            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If

                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If

            End If

            FnClearDataset()

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Retrieves the record for editing. When its evRecModifiedStatus column is "Y",
    ''' HdnDynTlBrChange gets the action followed by "#D|Y"; for example, ToolTxt "E" gives "E#D|Y".
    ''' The fields are then loaded and shown editable, with nothing marked for clearing.
    ''' </summary>
    Private Sub ProcEditAction()

        Dim ret As Object

        Try

            ret = FnRetValues()
            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#D" & "|" & "Y"
                End If

                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(True, True)

                FnEnableBtnCtls(True)

            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' The parent-form and own controls are cleared before FnRetriveFromDs, so only the values the
    ''' retrieval supplies remain. ClrKeyFlds False with ClrNonKeyFlds True means a later clear
    ''' keeps the key fields and empties the rest.
    ''' </summary>
    Private Sub ProcAddAction()

        Dim ret As Object

        Try

            ret = FnRetValues()

            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = True

                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)

            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Retrieves the record, copies the entity columns into storage and the dataset fields into
    ''' session, then redirects to StrOpenPageName carrying the four values packed in
    ''' HdnPageQryStrVal. On a result other than "-1" it shows the message page, sets DoLdCMenu to
    ''' "N" and returns before any redirect.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()

        Dim MnuID As String
        Dim ScrID As String
        Dim MnuPstn As String
        Dim Acr As String

        Dim ret As Object

        Dim strRedirectPath As String

        Try


            ' Positions 1 to 4 of HdnPageQryStrVal become MID, SCR, MPT and ACR in the redirect
            ' query string, which lists ACR first.
            MnuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            MnuPstn = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Acr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)



            ret = FnRetValues()

            If ret <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()


            ViewState("DoLdCMenu") = "Y"


            ' Child pages get "&CHILD=YES" appended; for example, values a, m, s and p give
            ' "?ACR=a&MID=m&SCR=s&MPT=p&CHILD=YES". Redirect with False does not end the response,
            ' so the page lifecycle continues after this call.
            If IsChildPage = True Then
                strRedirectPath = StrOpenPageName & "?" & "ACR=" & Acr & "&MID=" & MnuID & "&SCR=" & ScrID & "&MPT=" & MnuPstn & "&CHILD=YES"
                Response.Redirect(strRedirectPath, False)
            Else
                strRedirectPath = StrOpenPageName & "?" & "ACR=" & Acr & "&MID=" & MnuID & "&SCR=" & ScrID & "&MPT=" & MnuPstn
                Response.Redirect(strRedirectPath, False)

            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Opens the record read-only. It forces ToolTxt to "V" before the toolbar script is built,
    ''' loads the values from the dataset, then disables the controls and sub-controls while keeping
    ''' the buttons enabled.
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
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Takes the screen type from ViewState("ScrType") when it is set, otherwise "Y" if the page
    ''' has a child page and "N" if not. It stores that value in HdnScrType and emits a script that
    ''' rebuilds the client toolbar objTB with it.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()

        Dim strJS As String
        Dim strScrType As String


        Try

            If ViewState("ScrType") <> Nothing Then
                strScrType = ViewState("ScrType")
            Else
                If blnHasChildPage Then
                    strScrType = "Y"
                Else
                    strScrType = "N"
                End If
            End If
            HdnScrType.Value = Trim(strScrType)


            ' For example, screen type "Y" produces objTB.Build('Y');objTB.fnChangeTBBtn('Y');
            ' inside a script block.
            strJS = "<SCRIPT language='javascript'>" + "objTB.Build('" & Trim(strScrType) & "')" + ";" + "objTB.fnChangeTBBtn('" & Trim(strScrType) & "');</SCRIPT>"

            Page.RegisterStartupScript("ChangeToPreTBAction", strJS)


        Catch
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' ctrl is the client element id. Registering under the "focus" key is what ProcClearAction
    ''' checks, so its default focus does not override this one.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)

        Dim strFocusScript As String

        Try
            strFocusScript = "<SCRIPT language='javascript'>" & "document.getElementById('" & ctrl & "').focus() " & "</SCRIPT>"
            Page.RegisterStartupScript("focus", strFocusScript)

        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' strTaskGroup must already be JavaScript text, because it is wrapped in a script tag as it
    ''' is. Registration is by key, so a second call with the same key in one request is ignored.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)

        Dim strJS As String

        Try

            strJS = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                Page.RegisterStartupScript("OMTask", strJS)
            Else
                Page.RegisterStartupScript("DefaultOMTask", strJS)

            End If
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Blanks seven control-setting columns in each TBLOMTASK row while keeping the rows
    ''' themselves; with an empty table intCnt is -1 and the loop does nothing.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)

        Dim intCnt As Integer
        Dim intLoopCnt As Integer
        Dim objrow As DataRow
        Try
            intCnt = dsFlds.Tables("TBLOMTASK").Rows.Count - 1

            For intLoopCnt = 0 To intCnt
                objrow = dsFlds.Tables("TBLOMTASK").Rows(intLoopCnt)

                objrow("CTLID") = ""
                objrow("ENABLE") = ""
                objrow("VISIBLE") = ""
                objrow("READONLY") = ""
                objrow("ROWHIDE") = ""
                objrow("CLEARCTL") = ""
                objrow("FOCUSTOCTRL") = ""
            Next

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' For each DView row, strips the page prefix from Name and finds the XML Table node whose
    ''' PageCtlName matches. It then writes the row's Value into that node's first PageCtlCaption
    ''' child; rows with no matching node or no caption child are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)

        Dim strNodeTobeRefered As String
        Dim objNodeList As XmlNodeList
        Dim objNode As XmlNode

        Dim i As Integer

        Dim strPageName As String


        Try

            strPageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            For i = 0 To DView.Count - 1

                ' Mid is 1-based, so starting at the prefix length + 2 drops the prefix and one
                ' separator character; with prefix "ABC", the Name "ABC_PrdID" yields "PrdID".
                strNodeTobeRefered = "DETAIL/Table[PageCtlName=" & "'" & Mid(DView(i)("Name"), strPageName.Length + 2) & "']/PageCtlName"
                ' SelectSingleNode returns only the first matching node, so if several Table nodes
                ' share a PageCtlName, only the first one gets the caption.
                objNode = xmlDoc.SelectSingleNode(strNodeTobeRefered)

                If Not IsNothing(objNode) Then

                    objNodeList = objNode.ParentNode.SelectNodes("PageCtlCaption")
                    If objNodeList.Count > 0 Then
                        objNodeList.Item(0).InnerText = DView(i)("Value")
                    End If
                End If
            Next


        Catch
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Sets every label caption through FnAsgnCaptn. Each call passes the XML document, a literal
    ''' text, the control key and the resource read in language strlang under the screen code plus
    ''' "_" plus the key, for example "S_PrdID" for screen code S.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)

        Dim ScrCode As String

        Try

            ScrCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Product Entity", "PGCaption", objTdll.FNReadResource(ScrCode & "_" & "PGCaption", strlang, "CAPTION"))
            LTTNPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(ScrCode & "_" & "PrdID", strlang, "CAPTION"))
            LTXTPrdShrtDesc.Text = FnAsgnCaptn(xmlDoc, "Short Desc.", "PrdShrtDesc", objTdll.FNReadResource(ScrCode & "_" & "PrdShrtDesc", strlang, "CAPTION"))
            LMULPrdDesc.Text = FnAsgnCaptn(xmlDoc, "Description", "PrdDesc", objTdll.FNReadResource(ScrCode & "_" & "PrdDesc", strlang, "CAPTION"))
            LTXTPrdTopLvl.Text = FnAsgnCaptn(xmlDoc, "Top Level", "PrdTopLvl", objTdll.FNReadResource(ScrCode & "_" & "PrdTopLvl", strlang, "CAPTION"))
            LCBOPrdType.Text = FnAsgnCaptn(xmlDoc, "Type", "PrdType", objTdll.FNReadResource(ScrCode & "_" & "PrdType", strlang, "CAPTION"))
            LCBOPrdCatgry.Text = FnAsgnCaptn(xmlDoc, "Category", "PrdCatgry", objTdll.FNReadResource(ScrCode & "_" & "PrdCatgry", strlang, "CAPTION"))
            LTTNNoofWithDrwl.Text = FnAsgnCaptn(xmlDoc, "No. of withdrawal", "NoofWithDrwl", objTdll.FNReadResource(ScrCode & "_" & "NoofWithDrwl", strlang, "CAPTION"))
            LCHKIsMinBaln.Text = FnAsgnCaptn(xmlDoc, "Has Min. Balance", "IsMinBaln", objTdll.FNReadResource(ScrCode & "_" & "IsMinBaln", strlang, "CAPTION"))
            LTTNMinBalnAmt.Text = FnAsgnCaptn(xmlDoc, "Min. Balance Amount", "MinBalnAmt", objTdll.FNReadResource(ScrCode & "_" & "MinBalnAmt", strlang, "CAPTION"))
            LCHKIsODAllowed.Text = FnAsgnCaptn(xmlDoc, "OD Allowed", "IsODAllowed", objTdll.FNReadResource(ScrCode & "_" & "IsODAllowed", strlang, "CAPTION"))
            LTTNLnPeriodYrs.Text = FnAsgnCaptn(xmlDoc, "Period in Years", "LnPeriodYrs", objTdll.FNReadResource(ScrCode & "_" & "LnPeriodYrs", strlang, "CAPTION"))
            LTTNLnPeriodMns.Text = FnAsgnCaptn(xmlDoc, "Period in Months", "LnPeriodMns", objTdll.FNReadResource(ScrCode & "_" & "LnPeriodMns", strlang, "CAPTION"))
            LTTNLnPeriodDays.Text = FnAsgnCaptn(xmlDoc, "Period in Days", "LnPeriodDays", objTdll.FNReadResource(ScrCode & "_" & "LnPeriodDays", strlang, "CAPTION"))
            LCBOBalnType.Text = FnAsgnCaptn(xmlDoc, "Balance Type", "BalnType", objTdll.FNReadResource(ScrCode & "_" & "BalnType", strlang, "CAPTION"))
            LCHKIsIntDev.Text = FnAsgnCaptn(xmlDoc, "Int. Deviation Applicable", "IsIntDev", objTdll.FNReadResource(ScrCode & "_" & "IsIntDev", strlang, "CAPTION"))
            LTXTPrdName.Text = FnAsgnCaptn(xmlDoc, "Product Name", "PrdName", objTdll.FNReadResource(ScrCode & "_" & "PrdName", strlang, "CAPTION"))
            LTXTAlterId.Text = FnAsgnCaptn(xmlDoc, "Alternate ID", "AlterId", objTdll.FNReadResource(ScrCode & "_" & "AlterId", strlang, "CAPTION"))
            LCHKPerdAllowOverride.Text = FnAsgnCaptn(xmlDoc, "Period Allowoverride", "PerdAllowOverride", objTdll.FNReadResource(ScrCode & "_" & "PerdAllowOverride", strlang, "CAPTION"))
            LCHKIsReqMinIntDue.Text = FnAsgnCaptn(xmlDoc, "Min. Int. Due Applicable", "IsReqMinIntDue", objTdll.FNReadResource(ScrCode & "_" & "IsReqMinIntDue", strlang, "CAPTION"))
            LTTNMinIntDueDay.Text = FnAsgnCaptn(xmlDoc, "Min. Int. Due(in Days)", "MinIntDueDay", objTdll.FNReadResource(ScrCode & "_" & "MinIntDueDay", strlang, "CAPTION"))
            LCHKIsReqMonthBaln.Text = FnAsgnCaptn(xmlDoc, "Mon. Balance Applicable", "IsReqMonthBaln", objTdll.FNReadResource(ScrCode & "_" & "IsReqMonthBaln", strlang, "CAPTION"))
            LTTNMonthBalnDays.Text = FnAsgnCaptn(xmlDoc, "Monthly Balance(in Days)", "MonthBalnDays", objTdll.FNReadResource(ScrCode & "_" & "MonthBalnDays", strlang, "CAPTION"))
            LCBOAcctTxnEntrySeq.Text = FnAsgnCaptn(xmlDoc, "Txn. Entry Seq.", "AcctTxnEntrySeq", objTdll.FNReadResource(ScrCode & "_" & "AcctTxnEntrySeq", strlang, "CAPTION"))
            LTTNMinIntSpread.Text = FnAsgnCaptn(xmlDoc, "Min. Int. Spread", "MinIntSpread", objTdll.FNReadResource(ScrCode & "_" & "MinIntSpread", strlang, "CAPTION"))
            LTTNMaxIntSpread.Text = FnAsgnCaptn(xmlDoc, "Max.Int. Spread", "MaxIntSpread", objTdll.FNReadResource(ScrCode & "_" & "MaxIntSpread", strlang, "CAPTION"))
            LBTNIntParameters.Text = FnAsgnCaptn(xmlDoc, "Interest Parameters", "IntParameters", objTdll.FNReadResource(ScrCode & "_" & "IntParameters", strlang, "CAPTION"))
            LCHKHasRepatriate.Text = FnAsgnCaptn(xmlDoc, "Only for Repatriate", "HasRepatriate", objTdll.FNReadResource(ScrCode & "_" & "HasRepatriate", strlang, "CAPTION"))
            LTTNODGracePeriod.Text = FnAsgnCaptn(xmlDoc, "OD GracePeriod(in Days)", "ODGracePeriod", objTdll.FNReadResource(ScrCode & "_" & "ODGracePeriod", strlang, "CAPTION"))
            LCHKReceiptReq.Text = FnAsgnCaptn(xmlDoc, "Is Receipt Required", "ReceiptReq", objTdll.FNReadResource(ScrCode & "_" & "ReceiptReq", strlang, "CAPTION"))
            LTTNPreClsDev.Text = FnAsgnCaptn(xmlDoc, "PreClosure Deviation", "PreClsDev", objTdll.FNReadResource(ScrCode & "_" & "PreClsDev", strlang, "CAPTION"))
            LTTNODIntAllowPerd.Text = FnAsgnCaptn(xmlDoc, "OD Int. Allowed Period(in Days)", "ODIntAllowPerd", objTdll.FNReadResource(ScrCode & "_" & "ODIntAllowPerd", strlang, "CAPTION"))
            ' The last four labels pass the key itself as their literal text.
            LTXTGN_ProductNature.Text = FnAsgnCaptn(xmlDoc, "ProductNature", "ProductNature", objTdll.FNReadResource(ScrCode & "_" & "ProductNature", strlang, "CAPTION"))
            LTXTGN_IntRelatedDet.Text = FnAsgnCaptn(xmlDoc, "IntRelatedDet", "IntRelatedDet", objTdll.FNReadResource(ScrCode & "_" & "IntRelatedDet", strlang, "CAPTION"))
            LTXTGN_MonBalTypeDet.Text = FnAsgnCaptn(xmlDoc, "MonBalTypeDet", "MonBalTypeDet", objTdll.FNReadResource(ScrCode & "_" & "MonBalTypeDet", strlang, "CAPTION"))
            LTXTGN_MatDepDet.Text = FnAsgnCaptn(xmlDoc, "MatDepDet", "MatDepDet", objTdll.FNReadResource(ScrCode & "_" & "MatDepDet", strlang, "CAPTION"))

        Catch
            Throw
        End Try

    End Sub
End Class
