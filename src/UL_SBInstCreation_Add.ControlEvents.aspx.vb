' Server-side handlers for this page's controls, sharing state through ViewState, Session and
' hidden fields. Each field and button handler first asks FnUIEventRtnFuncs whether a message is
' due. If so, it records "True#ControlId" in ViewState("IsFromEvent"), shows the message page and
' stops. Otherwise it reloads values from the dataset, assigns session values and replays any
' script held in evOMSplValue. btnHdnErrMsg_ServerClick is the return path once the message
' closes: it reads the user's answer and those ViewState flags to choose between override, cancel
' and restoring the earlier toolbar action. Every handler publishes any exception, stores the
' message in Session("TTErrMsg") and redirects to the shared error page.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_SBInstCreation_Add
	Inherits System.Web.UI.Page

#Region "Variable Declarations"

#End Region

#Region "Variable Declaration"
#End Region

#Region "Controls"
#End Region

#Region "Functions"

#Region "Private"

	''' <summary>
	''' Posted back by a hidden button once the message page closes, with the user's answer in
	''' HdnErrMsgvalue. It takes one of three paths: override and replay the toolbar action, finish
	''' a pending ProcBtnUp, or resume after a field event or toolbar message.
	''' </summary>
	Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
		Try
			Dim blnIsIgrSw As Boolean = False
			Dim StrMsgTyp As String = HdnErrMsgvalue.Value
			' VB's And is not short-circuiting, so FnIsMsgTypeExist runs even when the answer is
			' not "Y". On "Y" with a BRExceptions message, the operation tag goes back to
			' PreTBAction and the ToolTxt action is replayed with override allowed. HdnErrMsgvalue
			' is cleared so a later postback cannot repeat the override.
			If StrMsgTyp = "Y" And FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("BRExceptions")) = True Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                ' On a pending postback, ProcBtnUp runs and the flag is reset so the next return
                ' does not repeat it. The Session entry collection and field dataset, keyed by the
                ' page name from FnRetPageHdnVal(..., 2), are also dropped.
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()

                    If IsChildPage = True Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    Me.ViewState("IsFromPostBack") = "False"
                    Dim PageName As String
                    PageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Session(PageName & "EntColl") = Nothing
                    Session(PageName & "Dsflds") = Nothing
                    Exit Sub
                End If
                ' Field handlers store "True#ControlId" here. For example, "True#TXTCusID" splits
                ' into two parts: the flag becomes "True" and focus returns to TXTCusID. A value
                ' without "#" splits into one part and is kept unchanged.
                If Not (IsNothing(Me.ViewState("IsFromEvent"))) Then
                    Dim StrArray As String() = Me.ViewState("IsFromEvent").Split("#")
                    Select Case StrArray.Length
                        Case 0
                            Me.ViewState("IsFromEvent") = "False"
                        Case 1
                            Me.ViewState("IsFromEvent") = StrArray(0)
                        Case 2
                            Me.ViewState("IsFromEvent") = StrArray(0)
                            SetFocus(StrArray(1))
                    End Select
                End If
                ' With no field event flagged, this return follows a toolbar message. With ToolTxt
                ' "C" and a Process-type message, answer "N" marks the action to be ignored. Any
                ' other answer on a page with child pages saves the current evOprtnTag and sets
                ' PreTBAction to "M".
                If Me.ViewState("IsFromEvent") <> "True" Then
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            If StrMsgTyp = "N" Then
                                blnIsIgrSw = True
                            Else
                                If blnHasChildPage = True Then
                                    Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                    Me.ViewState("PreTBAction") = "M"
                                End If
                            End If
                        End If
                    End If
                    ' Field values are reloaded before cancel or restore, so the following steps
                    ' work on the dataset's current values.
                    Call FnRetriveFromDs()
                    If blnIsIgrSw = True Then
                        ' The ignore path sets PreTBAction to "Z" before ProcCancelAction, so the
                        ' restore steps below use "Z".
                        Me.ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    Else
                        ' For screen type "V" with a previous action of "V", the action is
                        ' switched to "Z" and that toolbar action is run.
                        If StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
                            Me.ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                            FnToolbarActions(Me.ViewState("PreTBAction"), True)
                        End If
                    End If
                    ' On every branch, the operation tag and ToolTxt are reset to PreTBAction so
                    ' the page resumes in the earlier toolbar state.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ' The field handler has already done its work, so only the flag is cleared.
                    ' The next message return is then treated as a toolbar return.
                    Me.ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ' Same pattern in every handler: publish, store a language-specific message in Session
            ' for the error page, then redirect.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
	End Sub

	''' <summary>
	''' Runs at the end of each request and sets every page-level field to Nothing.
	''' </summary>
	Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
		Try
            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing						'' Values to nothing
            dsXML = Nothing
			StrErrMsg = Nothing
			blnAllowOverride = Nothing
			StrRtnErrMsg = Nothing
			StrXmlCaption = Nothing
			StrDetXmlSchema = Nothing
			dsFlds = Nothing
			objAudTrl = Nothing
			objSecurity = Nothing
			ObjWELNONO = Nothing
			objXmlMsg = Nothing
			ObjOmMgr = Nothing
			ColnEntVar = Nothing
            objOMan = Nothing
            IsChildPage = Nothing
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
	End Sub
    Private Sub ADDApplnAddr_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDApplnAddr.ServerClick
        Try
            ' FnChangeAttrib toggles the hidden flag, which per the existing comment holds Yes or
            ' No.
            HDNApplicantAdd.Value = FnChangeAttrib(HDNApplicantAdd.Value)		''Assign the value Yes or No 
            ' In toolbar modes "V", "U" and "H", HDNHDNAddr is set to "Y". The dialog receives it
            ' as argobject.strtag.
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHDNAddr.Value = "Y"
            End If
            Dim ScriptString As String
            ' The script opens UL_Address.aspx modally with the current address string in
            ' argobject.str. It writes the returned objAdd.str back into HDNApplicantAdd, so the
            ' address is posted with the next submit.
            ScriptString = "<script language='javascript'>" & _
            "var objAdd=new Object(); " & _
            "var argobject=new Object();" & _
            "argobject.strtag=document.getElementById('HDNHDNAddr').value; " & _
            "argobject.str=document.getElementById('HDNApplicantAdd').value; " & _
            "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;" & _
            "edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
            "document.getElementById('HDNApplicantAdd').value=objAdd.str;" & _
            "document.getElementById('ADDApplnAddr').focus();" & _
            "</script>"
            ' The key "Address" is also used by ADDNomAddrs. Only the button that posted registers
            ' its script on a given request.
            RegisterStartupScript("Address", ScriptString)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub IMGAppSign_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IMGAppSign.ServerClick
        Try
            ' Purpose "A" and the branch, product, account and customer IDs are left in Session
            ' rather than passed in the URL. A non-modal window to UL_ImageDetl_Add.aspx is then
            ' opened.
            Session("Img_Purpose") = "A"
            Session("Img_BrID") = TXTBrID.Text
            Session("Img_PrdID") = LBLPrdID.Text
            Session("Img_AcctID") = TXTAcctID.Text
            Session("Img_CusID") = TXTCusID.Text
            Dim ScriptString As String = "<script language='javascript'>var objAdd=new Object();objAdd=window.open(""/Includes/UL_ImageDetl_Add.aspx"",'Image','height=450,fullscreen=no,width=550,status=yes,toolbar=no,menubar=no,left=50,top=25,resizable=no,location=no');</script>"
            RegisterStartupScript("Image", ScriptString)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub ADDNomAddrs_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDNomAddrs.ServerClick
		Try
			' Nominee counterpart of ADDApplnAddr_ServerClick, using HDNNomAddr and HDNHdnNom.
			' Here the script only focuses the button when it is not disabled.
			HDNNomAddr.Value = FnChangeAttrib(HDNNomAddr.Value)			''Assign the value Yes or No 
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHdnNom.Value = "Y"
            End If
			Dim ScriptString As String
            ScriptString = "<script language='javascript'>" & _
            "var objAdd=new Object(); " & _
            "var argobject=new Object();" & _
            "argobject.strtag=document.getElementById('HDNHdnNom').value; " & _
            "argobject.str=document.getElementById('HDNNomAddr').value; " & _
            "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;" & _
            "edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
            "document.getElementById('HDNNomAddr').value=objAdd.str;" & _
            "if (document.getElementById('ADDNomAddrs').disabled == false){" & _
            "document.getElementById('ADDNomAddrs').focus()" & _
            "};" & _
            "</script>"
            RegisterStartupScript("Address", ScriptString)
		Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub
	Private Sub btnChildMnu_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChildMnu.ServerClick
		Try
            ' Before opening a child page, the parent's toolbar action is saved under the page
            ' name plus "PrntTlBarAXN". The parent IDs are saved as "id1|id2" from the first two
            ' query-string values.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = ToolTxt.Value.Trim		'' Sets the child page is select in Session variable
			
            Session("PrntIDs") = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "|" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)	'' Keeps the Parent QryStr value into the session variable
            ' These calls move the current field values into Session, the dataset and storage, so
            ' the child page works with what is on screen.
            ProcAsgnKeyFldValToSes()				' Assign the Primary key Values to the Session Variable
			FnAssignToDataset()						' Assign the Values from the Field to the Dataset
			FnAsgnSessionVar()
            AsgnEntColintoStorage()                 'Assign enrty collection to storage
            AsgnDsfldsintoSession()                 'Assign dsflds dataset to session
            Dim i As Int32
            ' HDNCommon holds pipe-separated arguments for the client's FnOpenWindow. For example,
            ' "a|b|c" becomes FnOpenWindow('a','b','c'). The last element closes the call instead
            ' of adding a comma.
            Dim StrArray As String() = FnSplit(HDNCommon.Value, "|")
            Dim ScriptString As String
            ScriptString = "FnOpenWindow("
            For i = 0 To StrArray.Length - 1
                If i = StrArray.Length - 1 Then
                    ' JavaScriptStringEncode escapes quotes and backslashes, so a value cannot end
                    ' the single-quoted literal early.
                    ScriptString = ScriptString & "'" & System.Web.HttpUtility.JavaScriptStringEncode(StrArray(i)) & "')"		'' Constructs a string
                Else
                    ScriptString = ScriptString & "'" & System.Web.HttpUtility.JavaScriptStringEncode(StrArray(i)) & "',"		'' Constructs a string
                End If
            Next
            ' Cleared so a later postback does not reopen the child window.
            HDNCommon.Value = ""
            ScriptString = "<SCRIPT language='javascript'>" & ScriptString & "</SCRIPT>"
            RegisterStartupScript("OpenChildPage", ScriptString)				'' Calls the java script
		Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub
    ''' <summary>
    ''' Shared field-event pattern. A result of "-1" from FnUIEventRtnFuncs means continue. Any
    ''' other value means a message must be shown first, and btnHdnErrMsg_ServerClick later clears
    ''' the flag and restores focus to this control.
    ''' </summary>
    Private Sub TXTCusID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTCusID.TextChanged
        Try
            ' The attribute is added during this postback, so it is rendered on the page sent back
            ' to the browser.
            TXTCusID.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            Dim varResult As Object
            varResult = FnUIEventRtnFuncs("TXTCusID", "TextChanged")
            ' varResult is an Object, so this comparison with "-1" is late-bound.
            If varResult <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "TXTCusID"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' Called with the page's field dataset before leaving, since the rest of this
                ' handler is skipped when a message is due.
                Call FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            Call FnAssgnSessValFrmOM()
            ' evOMSplValue may carry script produced for this event. It is registered under the
            ' control's ID so each control's script has its own key.
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim StrScript As String = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("TXTCusID", StrScript)
            End If
            SetFocus("TXTCusID")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
	        Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as TXTCusID_TextChanged, applied to TXTNominID.
    ''' </summary>
    Private Sub TXTNominID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTNominID.TextChanged
        Try
            TXTNominID.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            Dim varResult As Object
            varResult = FnUIEventRtnFuncs("TXTNominID", "TextChanged")
            If varResult <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "TXTNominID"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Call FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            Call FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim StrScript As String = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("TXTNominID", StrScript)
            End If
            SetFocus("TXTNominID")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the checkbox. Its attribute is named after the CheckedChanged event.
    ''' </summary>
    Private Sub CHKAcctLvlAddr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKAcctLvlAddr.CheckedChanged
        Try
            CHKAcctLvlAddr.Attributes.Add("OnCheckedChanged", "fnOnProcessStart();")
            Dim varResult As Object
            varResult = FnUIEventRtnFuncs("CHKAcctLvlAddr", "CheckedChanged")
            If varResult <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "CHKAcctLvlAddr"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Call FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            Call FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim StrScript As String = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("CHKAcctLvlAddr", StrScript)
            End If
            SetFocus("CHKAcctLvlAddr")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the guardian ID field. Its full control ID is used for the attribute, the
    ''' event flag, the script key and the focus target.
    ''' </summary>
    Private Sub TXTGuardID_DEP_tAcctGuardLnk_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTGuardID_DEP_tAcctGuardLnk.TextChanged
        Try
            TXTGuardID_DEP_tAcctGuardLnk.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            Dim varResult As Object
            varResult = FnUIEventRtnFuncs("TXTGuardID_DEP_tAcctGuardLnk", "TextChanged")
            If varResult <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "TXTGuardID_DEP_tAcctGuardLnk"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Call FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            Call FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim StrScript As String = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("TXTGuardID_DEP_tAcctGuardLnk", StrScript)
            End If
            SetFocus("TXTGuardID_DEP_tAcctGuardLnk")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the field handlers. The one difference is that HDNparam is toggled after the
    ''' reload.
    ''' </summary>
    Private Sub BTNintparam_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNintparam.ServerClick
        Try
            BTNintparam.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim varResult As Object
            varResult = FnUIEventRtnFuncs("BTNintparam", "ServerClick")
            If varResult <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "BTNintparam"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Call FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            ' HDNparam is toggled through FnChangeAttribute after FnRetriveFromDs and before
            ' FnAssgnSessValFrmOM, so the session assignment sees the new value.
            HDNparam.Value = FnChangeAttribute(HDNparam.Value)
            Call FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim StrScript As String = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("BTNintparam", StrScript)
            End If
            SetFocus("BTNintparam")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the rate button. Nothing is changed between the reload and the session
    ''' assignment.
    ''' </summary>
    Private Sub BTNRateofInt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNRateofInt.ServerClick
        Try
            BTNRateofInt.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim varResult As Object
            varResult = FnUIEventRtnFuncs("BTNRateofInt", "ServerClick")
            If varResult <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "BTNRateofInt"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Call FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            Call FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim StrScript As String = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("BTNRateofInt", StrScript)
            End If
            SetFocus("BTNRateofInt")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#End Region
End Class
