Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.IO
Imports System.DBNull
Imports System.Web.HttpServerUtility
Imports WELNONO.SAM
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONO.dal_Welnono

Partial Public Class UL_RenewalDetails_View
    Inherits System.Web.UI.Page

#Region " Declarations "

#End Region

    ''' <remarks> 
    ''' Function handles Btn_Parent_onserverclick
    ''' </remarks>
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        ' Moves up to the parent entry through ProcBtnUp. It then records "BtnParent" in session,
        ' so later code can tell this route from the "BtnUp" value that the hidden error-message
        ' handler below writes for child pages.
        Try
            '----- BtnupProc -----
            ProcBtnUp()
            ' This key is set only after ProcBtnUp returns normally. If ProcBtnUp throws, the
            ' catch runs instead and the key keeps its earlier value.
            Session("BtnTriggered") = "BtnParent"

        Catch ex As Exception
            ' Every handler in this class uses the same error route. It publishes the exception,
            ' stores a language-specific message under TTErrMsg for the shared error page to read,
            ' and redirects there. A one-argument Response.Redirect ends the current request.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <remarks> 
    ''' This event handles click of header close buttton
    ''' </remarks>
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        ' All closing work is left to ProcBtnClose. This handler only adds the common error route.
        Try
            '----- BtnClose Proc -----
            ProcBtnClose()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <remarks> 
    ''' This event handles the Retrive Function 
    ''' </remarks>
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        ' Retrieval is left entirely to FnGetIt. This handler only wraps it in the common error
        ' route.
        Try
            '*************Calling to Retrive Function  (Function has to be written by user)*******
            FnGetIt()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <remarks> 
    ''' This event handles the Hidden Button Error Message
    ''' </remarks>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        ' Runs when the hidden button is posted after a message has been shown. HdnErrMsgvalue
        ' carries the user's answer ("Y" or "N"). There are three routes: override and rerun the
        ' toolbar action; move up after a postback-triggered message; or restore the state saved
        ' by an event handler and return to the previous toolbar mode.
        Try
            Dim strReqdTask() As String
            Dim blnIsCancel As Boolean = False
            Dim strHdnErrMsgvalue As String = HdnErrMsgvalue.Value
            ' A "Y" answer only overrides when the stored message text contains a BRExceptions
            ' entry. The tag is first set back to PreTBAction, and then the action code held in
            ' ToolTxt is run again with True as its second argument.
            If strHdnErrMsgvalue = "Y" And FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("BRExceptions")) Then
                Me.blnAllowOverride = True
                FnChangeColValues("evOprtnTag", CStr(Me.ViewState("PreTBAction")), False)
                FnToolbarActions(Me.ToolTxt.Value.Trim, True)
                ' Clears the answer so that a later post of the hidden button does not reuse this
                ' "Y".
                HdnErrMsgvalue.Value = ""
            Else
                ' When the message came from a postback, the page moves up and then removes this
                ' screen's stored entity collection and dataset fields from session. The flag is
                ' reset first, so a repeated post does not move up twice.
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage = True Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    Me.ViewState("IsFromPostBack") = "False"
                    ' Position 2 of the hidden value is the screen id, and the session keys are
                    ' that id plus a suffix. For screen "SCR01" this clears "SCR01EntColl" and
                    ' "SCR01Dsflds".
                    Dim strSessKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Session(strSessKey & "EntColl") = Nothing
                    Session(strSessKey & "Dsflds") = Nothing
                    Exit Sub
                End If
                If Not IsNothing(Me.ViewState("IsFromEvent")) Then
                    ' IsFromEvent holds "flag#control", as set by the button handlers below. For
                    ' example, "True#BTNROint" splits into ("True", "BTNROint"), so the flag
                    ' becomes "True" and focus returns to BTNROint. A value with no "#" gives one
                    ' part and is kept unchanged.
                    strReqdTask = Me.ViewState("IsFromEvent").Split("#")
                    Select Case strReqdTask.Length
                        Case 0
                            Me.ViewState("IsFromEvent") = "False"
                        Case 1
                            Me.ViewState("IsFromEvent") = strReqdTask(0)
                        Case 2
                            Me.ViewState("IsFromEvent") = strReqdTask(0)
                            SetFocus(strReqdTask(1))
                    End Select
                End If

                ' This block runs only when the message did not come from a button event. For a
                ' Confirm that produced a Process message, an "N" answer leads to Cancel. Any
                ' other answer on a page with children saves the current tag and makes Modify the
                ' mode to return to.
                If Me.ViewState("IsFromEvent") <> "True" Then
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            If strHdnErrMsgvalue = "N" Then
                                blnIsCancel = True
                            ElseIf Me.blnHasChildPage = True Then
                                Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                Me.ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    ' The screen is refreshed from the dataset before the mode is decided, so the
                    ' Cancel and toolbar calls below see the stored field values.
                    FnRetriveFromDs()
                    If blnIsCancel = True Then
                        Me.ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
                        Me.ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                        FnToolbarActions(Me.ViewState("PreTBAction"), True)
                    End If
                    ' Every branch ends with the tag and the ToolTxt field both set to
                    ' PreTBAction, so the server state and the client toolbar value agree. For
                    ' example, after a Confirm answered "N", both become "Z".
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ' After a button event, only the flag is reset. No retrieval or mode change
                    ' takes place, so the state left by the event handler stays as it is.
                    Me.ViewState("IsFromEvent") = "False"
                End If
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary> 
    ''' Releases all objects used in the page
    ''' </summary> 
    ''' <remarks> 
    ''' Function handles the releasing all the objetcs
    ''' </remarks> 
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Drops the page's references to its helper objects and page-level values when the request
        ' ends. Session and ViewState entries are not touched, so state stored there survives for
        ' the next request.
        Try
            '-----Releasing Objets ----------------
            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            objErr = Nothing
            strlang = Nothing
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
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <remarks> 
    ''' This handles button behind OM
    ''' </remarks>
    Private Sub BTNROint_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNROint.ServerClick
        Dim Onclicked As Object  'Holds the Returned value from OMMgr.UIEvent
        Dim strScript As String
        Try
            ' The attribute is written onto the rendered button, so the client function
            ' fnOnProcessStart runs when the button is clicked again in the browser.
            BTNROint.Attributes.Add("onclick", "fnOnProcessStart();")

            '*************Call Ommgr.UIEvetRtnFunc*********************
            '*************Remove this call if your are using button behind code*******
            Onclicked = FnUIEventRtnFuncs("BTNROint", "ServerClick")
            '*********If required Add function FNUIEventRtnFuncs**************

            If Onclicked <> "-1" Then
                ' Any result other than "-1" takes the message route. The flag names this button
                ' so that btnHdnErrMsg can return focus here. The message page is shown, the task
                ' group is loaded from dsFlds, and the handler exits before any retrieval.
                Me.ViewState("IsFromEvent") = "True#BTNROint"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            '***********Remove this region if your are using button behind code*********
            '***********Function has to be written by user*******************
            FnRetriveFromDs()
            '*******************************************************************************

            '*************If Required, Call Function FnAssgnSessValFrmOM************
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue is sent to the browser as a startup script under a key
            ' named after the button, so it runs once when the returned page loads.
            If FnRtnColValue("evOMSplValue") <> "" Then
                strScript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("BTNROint", strScript)
            End If

            '************Assiging Focus********************************
            SetFocus("BTNROint")
            '************************************************************
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <remarks> 
    ''' This handles button on client side to page
    ''' </remarks>
    Private Sub BTNintparam_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNintparam.ServerClick
        ' Follows the same flow as BTNROint. After retrieval, it also passes HDNintparameters
        ' through FnChangeAttribute and stores the result back in the hidden field.
        Dim Onclicked As Object  'Holds the Returned value from OMMgr.UIEvent
        Dim strScript As String
        Try
            BTNintparam.Attributes.Add("onclick", "fnOnProcessStart();")

            '*************Call Ommgr.UIEvetRtnFunc*********************
            '*************Remove this call if your are using button behind code*******
            Onclicked = FnUIEventRtnFuncs("BTNintparam", "ServerClick")
            '*********If required Add function FNUIEventRtnFuncs**************

            If Onclicked <> "-1" Then
                ' Uses the same "flag#control" form that btnHdnErrMsg splits to restore focus to
                ' this button.
                Me.ViewState("IsFromEvent") = "True#BTNintparam"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            '***********Remove this region if your are using button behind code*********
            '***********Function has to be written by user*******************
            FnRetriveFromDs()
            '*******************************************************************************
            '*************Apply Change Attributes*********************
            HDNintparameters.Value = FnChangeAttribute(HDNintparameters.Value)
            '*************If Required, Call Function FnAssgnSessValFrmOM************
            FnAssgnSessValFrmOM()
            ' The script key differs from the one BTNROint uses, so each button registers its own
            ' script.
            If FnRtnColValue("evOMSplValue") <> "" Then
                strScript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("BTNintparam", strScript)
            End If

            '************Assiging Focus********************************
            SetFocus("BTNintparam")
            '************************************************************
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary> 
    ''' Initialing the Entvar
    ''' </summary> 
    ''' <remarks>
    ''' Mandatory Function Needed for Validating ,apart from eventvariable
    ''' </remarks>
    Private Sub procInitEntVar()
        ' Builds the entity variables as 24 collections. Each collection pairs a value, keyed
        ' INNERTEXT, with a variable name, keyed NAME. The values come from session items, from
        ' positions 1, 2 and 4 of the hidden query-string value, or from fixed defaults.
        Try
            ' ReDim without Preserve discards any earlier array, so each call starts again from
            ' fresh collections.
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Microsoft.VisualBasic.Collection
            ColnEntVar(0).Add(Session.Item("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")
            '***********************************
            ColnEntVar(1) = New Microsoft.VisualBasic.Collection
            ColnEntVar(1).Add(Session.Item("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")
            '***********************************
            ColnEntVar(2) = New Microsoft.VisualBasic.Collection
            ColnEntVar(2).Add(Session.Item("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")
            '***********************************
            ColnEntVar(3) = New Microsoft.VisualBasic.Collection
            ColnEntVar(3).Add(Session.Item("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")
            '***********************************
            ColnEntVar(4) = New Microsoft.VisualBasic.Collection
            ' Positions 1 and 2 of the hidden value supply the menu and screen ids, in the same
            ' order that ProcBtnUp writes them.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")
            '***********************************
            ColnEntVar(5) = New Microsoft.VisualBasic.Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")
            '***********************************
            ColnEntVar(6) = New Microsoft.VisualBasic.Collection
            ' The operation tag starts as "Z", so a newly initialized screen is in Cancel mode
            ' until a toolbar action changes it.
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")
            '***********************************
            ColnEntVar(7) = New Microsoft.VisualBasic.Collection
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")
            '***********************************
            ColnEntVar(8) = New Microsoft.VisualBasic.Collection
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")
            '***********************************
            ColnEntVar(9) = New Microsoft.VisualBasic.Collection
            ColnEntVar(9).Add(Session.Item("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")
            '***********************************
            ColnEntVar(10) = New Microsoft.VisualBasic.Collection
            ColnEntVar(10).Add(Session.Item("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")
            '***********************************
            ColnEntVar(11) = New Microsoft.VisualBasic.Collection
            ColnEntVar(11).Add(Session.Item("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")
            '***********************************
            ColnEntVar(12) = New Microsoft.VisualBasic.Collection
            ColnEntVar(12).Add(Session.Item("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")
            '***********************************
            ColnEntVar(13) = New Microsoft.VisualBasic.Collection
            ColnEntVar(13).Add(Session.Item("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")
            '***********************************
            ColnEntVar(14) = New Microsoft.VisualBasic.Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")
            '***********************************
            ColnEntVar(15) = New Microsoft.VisualBasic.Collection
            ColnEntVar(15).Add(Session.Item("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")
            '***********************************
            ColnEntVar(16) = New Microsoft.VisualBasic.Collection
            ColnEntVar(16).Add(Session.Item("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")
            '***********************************
            ColnEntVar(17) = New Microsoft.VisualBasic.Collection
            ' The ASP.NET session id serves as the unique id, so it stays the same for every
            ' request in one session.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")
            '**********************************
            ColnEntVar(18) = New Microsoft.VisualBasic.Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")
            '***********************************
            ColnEntVar(19) = New Microsoft.VisualBasic.Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")
            '***********************************
            ColnEntVar(20) = New Microsoft.VisualBasic.Collection
            ColnEntVar(20).Add(Session.Item("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")
            '***********************************
            ColnEntVar(21) = New Microsoft.VisualBasic.Collection
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")
            '***********************************
            ColnEntVar(22) = New Microsoft.VisualBasic.Collection
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")
            '***********************************
            ColnEntVar(23) = New Microsoft.VisualBasic.Collection
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <remarks> 
    ''' This handles button up to parent page depending on session value
    ''' </remarks>
    Private Sub ProcBtnUp()
        ' Looks up the parent menu entry for the current menu, user and job role. From that entry
        ' it builds the link to go up to, and it leaves the actual navigation to the browser.
        Dim dsUpCrt As DataSet
        Dim strLink As String
        Dim strRedirectPage As String
        Dim RowMenu As DataRow
        Dim strMnuType As String
        Dim strLinkUp As String
        Dim strTemPgQs As String
        Try
            dsUpCrt = New DataSet
            ' The first argument joins the screen id, the user id and the time of day. For
            ' example, "SCR01" + "U1" + "10:15:30.1234567" gives a value that changes on each
            ' call.
            dsUpCrt = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session.Item("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session.Item("evUsrId"), Session.Item("evJobRole"))
            ' With no table or no row, no script is registered and the page stays where it is.
            If dsUpCrt.Tables.Count > 0 AndAlso dsUpCrt.Tables(0).Rows.Count > 0 Then
                RowMenu = dsUpCrt.Tables(0).Rows(0)
                ' The hidden value is briefly replaced by the parent's four parts, in the same
                ' pipe-separated order, so that FnRetPageHdnVal can read them. The saved copy is
                ' put back afterwards.
                strTemPgQs = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(RowMenu.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(RowMenu.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(RowMenu.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(RowMenu.Item("AccessRights"), "String").Trim
                strLink = FnChkDBNull(RowMenu.Item("link"), "String").Trim
                strMnuType = FnChkDBNull(RowMenu.Item("MnuType"), "String").Trim
                ' A menu type of "M" uses the link as it stands. Any other type gets the parent's
                ' parameters appended. For example, link "Page.aspx" with parts "M2|S2|P|R"
                ' becomes "Page.aspx?ACR=R&MID=M2&SCR=S2&MPT=P".
                If strMnuType = "M" Then
                    strLinkUp = strLink
                Else
                    strLinkUp = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' Restoring the value keeps the current page's own menu, screen, path and rights
                ' for the rest of the request.
                HdnPageQryStrVal.Value = strTemPgQs
                RowMenu = Nothing

                ' Navigation happens on the client through FnLinkUp, after the current response
                ' has finished rendering, rather than through a server redirect.
                strRedirectPage = "<SCRIPT language='javascript'>FnLinkUp('" & strLinkUp & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strRedirectPage)

            End If

        Catch ex As Exception
            ' Rethrows to the calling handler, whose catch runs the common error route.
            Throw
        End Try
    End Sub
End Class
