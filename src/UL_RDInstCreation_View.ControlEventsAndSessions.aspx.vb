#Region "Imports Directives"
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTDataAccess.DALGeneral
Imports TTDataAccess.DALOL
Imports System.Data.SqlClient
Imports System.Web.Security
Imports Microsoft.VisualBasic
Imports TTText
Imports WELNONO.TTAudiTrail
Imports TTDateWeb
Imports WELNONOFRW
Imports WELNONOFRW.FRW.TTErrorHandler

#End Region

Partial Public Class UL_RDInstCreation_View

    ''' <summary>
    ''' Runs when the page unloads and drops the page's references to its helper objects, dataset
    ''' and entity collection so they are not kept beyond the request. A failure here is published,
    ''' turned into a message stored under Session("TTErrMsg"), and followed by a redirect to the
    ''' common error page, the same handling every event handler in this class uses.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            ''*********************** All Clean up Code Goes Here

            'CleanUp NonSerializable variables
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
            'CleanUp Serializable variables
            ColnEntVar = Nothing
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    ''' <summary>
    ''' Opens the shared address dialog for the applicant address. The hidden applicant address is
    ''' first passed through FnChangeAttrib, and the result is what the dialog receives.
    ''' </summary>
    Private Sub ADDApplnAddr_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDApplnAddr.ServerClick
        Dim strScript As String
        Try
            HDNApplicantAdd.Value = FnChangeAttrib(HDNApplicantAdd.Value)
            ' Only toolbar modes "V", "U" and "H" set the tag to "Y". In other modes it keeps
            ' whatever value it already had, and that value still goes to the dialog as strtag.
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHDNAddr.Value = "Y"
            End If
            ' The script reads both hidden fields in the browser when it runs, so the dialog gets
            ' the values rendered in this response. The returned str is then written back into
            ' HDNApplicantAdd, so it reaches the server on the next postback.
            strScript = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();argobject.strtag=document.getElementById('HDNHDNAddr').value; argobject.str=document.getElementById('HDNApplicantAdd').value; objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, "
            strScript = strScript & "'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; "
            strScript = strScript & "modal=yes;titlebar=no;');document.getElementById('HDNApplicantAdd').value=objAdd.str;document.getElementById('ADDApplnAddr')"
            strScript = strScript & ".focus();</script>"
            ' The key "Address" is also used by the nominee address handler. If both registered in
            ' one request, only the first script would render.
            RegisterStartupScript("Address", strScript)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Hands the current key values to the image page through the session and opens that page in a
    ''' new window. The values are read from the controls at click time, so the branch, product,
    ''' account and customer fields must already be filled.
    ''' </summary>
    Private Sub IMGAppSign_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles IMGAppSign.ServerClick

        Dim strScript As String
        Try
            ' The purpose is set to "A" here. Whatever reads the Img_ session keys relies on this
            ' value and on the four IDs set below.
            Session("Img_Purpose") = "A"
            Session("Img_BrID") = TXTBrID.Text
            Session("Img_PrdID") = LBLPrdID.Text
            Session("Img_AcctID") = TXTAcctID.Text
            Session("Img_CusID") = VLBCusID.Text
            strScript = "<script language='javascript'>var objAdd=new Object();objAdd=window.open(""/Includes/UL_ImageDetl_Add.aspx"",'Image','height=450,fullscreen=no,width=550,status=yes,toolbar=no,menubar=no,left=50,top=25,resizable=no,location=no');</script>"
            RegisterStartupScript("Image", strScript)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Works like the applicant address handler but uses the nominee hidden fields HDNNomAddr and
    ''' HDNHdnNom and refocuses ADDNomAddrs.
    ''' </summary>
    Private Sub ADDNomAddrs_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDNomAddrs.ServerClick
        Dim strScript As String
        Try
            HDNNomAddr.Value = FnChangeAttrib(HDNNomAddr.Value)
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHdnNom.Value = "Y"
            End If
            strScript = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();argobject.strtag=document.getElementById('HDNHdnNom').value; argobject.str=document.getElementById('HDNNomAddr').value; objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, "
            strScript = strScript & "'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; "
            strScript = strScript & "modal=yes;titlebar=no;');document.getElementById('HDNNomAddr').value=objAdd.str;document.getElementById('ADDNomAddrs')"
            strScript = strScript & ".focus();</script>"
            RegisterStartupScript("Address", strScript)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the state of this screen and then opens a child page on the client. The order of the
    ''' steps below matters, because the child page can only see what has been written to the
    ''' session before the script runs.
    ''' </summary>
    Private Sub btnChildMnu_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChildMnu.ServerClick
        Try

            ' HdnPageQryStrVal is laid out as MId|ScrId|MenuPath|AccessRights, as ProcBtnUp shows,
            ' so part 2 is the screen ID. The toolbar action is stored under a key prefixed by it.
            ' For example, screen "S5" gives the key "S5PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = ToolTxt.Value.Trim
            ' Stored as menu ID and screen ID joined by "|". For example, "M1" and "S5" give
            ' "M1|S5".
            Session("PrntIDs") = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "|" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' Copies the key fields into the session, then the controls into dsFlds, then the
            ' session variables. Only after that are the entity collection and the dataset stored,
            ' so both hold the current screen.
            Call ProcAsgnKeyFldValToSes()
            Call FnAssignToDataset()
            Call FnAsgnSessionVar()
            Call AsgnEntColintoStorage()
            Call AsgnDsfldsintoSession()


            ' Each "|" separated part of HDNCommon becomes one argument. For example, "a|b" yields
            ' FnOpenWindow('a','b').
            Dim strArSp() As String = FnSplit(HDNCommon.Value, "|")
            Dim i As Integer
            Dim strScrpt As String

            strScrpt = "FnOpenWindow("
            For i = 0 To strArSp.Length - 1
                If i <> strArSp.Length - 1 Then
                    ' JavaScriptStringEncode escapes quotes and backslashes, so each part stays
                    ' inside its single-quoted literal.
                    strScrpt = strScrpt & "'" & HttpUtility.JavaScriptStringEncode(strArSp(i)) & "',"
                Else
                    strScrpt = strScrpt & "'" & HttpUtility.JavaScriptStringEncode(strArSp(i)) & "')"
                End If
            Next

            ' Cleared so that a later postback does not reopen the same child window.
            HDNCommon.Value = ""

            Dim strScript As String = "<SCRIPT language='javascript'>" & strScrpt & "</SCRIPT>"
            RegisterStartupScript("OpenChildPage", strScript)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Sends the click to the business layer through FnUIEventRtnFuncs. That call copies the
    ''' controls into dsFlds, reloads dsFlds from the reply and runs the returned tasks. What
    ''' happens next depends on the returned code.
    ''' </summary>
    Private Sub BTNintparam_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNintparam.ServerClick
        Try
            ' This attribute is added on the server, so it takes effect on the button as rendered
            ' in this response, from the next click onward.
            BTNintparam.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim objVal As Object = FnUIEventRtnFuncs("BTNintparam", "ServerClick")

            ' Any result other than "-1", including an empty string, is treated as a message case.
            ' The event source is recorded in ViewState, the message page is shown, the task group
            ' is fetched, and the handler exits before anything is loaded back into the controls.
            If objVal <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "BTNintparam"
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
                Call FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            ' Reached only on "-1". The reloaded dsFlds is applied, and the hidden parameter value
            ' is passed through FnChangeAttribute.
            Call FnRetriveFromDs()
            HDNparam.Value = FnChangeAttribute(HDNparam.Value)
            FnAssgnSessValFrmOM()

            ' A non-empty evOMSplValue from the reply is registered as a startup script exactly as
            ' received, under a key named after the button.
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim tScript As String
                tScript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("BTNintparam", tScript)
            End If
            Call SetFocus("BTNintparam")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as BTNintparam_ServerClick, with the BTNRateofInt name and keys. There is no
    ''' HDNparam step.
    ''' </summary>
    Private Sub BTNRateofInt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNRateofInt.ServerClick
        Try
            BTNRateofInt.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim objVal As Object = FnUIEventRtnFuncs("BTNRateofInt", "ServerClick")

            If objVal <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "BTNRateofInt"
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
                Call FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            FnAssgnSessValFrmOM()

            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim tScript As String
                tScript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("BTNRateofInt", tScript)
            End If
            Call SetFocus("BTNRateofInt")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the 24 entity variables, indexed 0 to 23, that FuncSetXMLString sends with dsFlds.
    ''' Each entry is a VB Collection holding the value under the key "INNERTEXT" and the field name
    ''' under the key "NAME". ReDim without Preserve discards any earlier contents.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection
            ' Parts 1, 2 and 4 of HdnPageQryStrVal supply the menu ID, the screen ID and the
            ' access rights.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ' evTaskName starts empty. FnExecuteTask reads it after each reply, so no tasks run
            ' until the business layer sets it.
            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection
            ' The session ID is the same for every request in a session, so this value identifies
            ' the session rather than one request.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")

            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Asks ObjOmMgr for the menu above this screen and registers a FnLinkUp call to it. If no
    ''' table or no row comes back, nothing is registered. The first argument joins the screen ID,
    ''' the user ID and the time-of-day text, so it differs on each call.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsMnuDtl As New DataSet
            Dim StrLink, StrFinalLnk, StrCommand, StrMnuType, StrPageHidVal As String

            dsMnuDtl = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))

            If dsMnuDtl.Tables.Count > 0 AndAlso dsMnuDtl.Tables(0).Rows.Count > 0 Then
                Dim DrMnu As DataRow
                DrMnu = dsMnuDtl.Tables(0).Rows(0)

                ' HdnPageQryStrVal is overwritten with the target menu's
                ' MId|ScrId|MenuPath|AccessRights, so that FnRetPageHdnVal can read its parts. The
                ' original value is restored below, so the current page keeps its own identity for
                ' later calls.
                StrPageHidVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DrMnu.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMnu.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMnu.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMnu.Item("AccessRights"), "String").Trim

                StrLink = FnChkDBNull(DrMnu.Item("link"), "String").Trim

                StrMnuType = FnChkDBNull(DrMnu.Item("MnuType"), "String").Trim
                ' A menu of type "M" uses the link as it is. Any other type gets the target's IDs
                ' appended. For example, MId "10", ScrId "S2", MenuPath "P" and AccessRights "R"
                ' give link?ACR=R&MID=10&SCR=S2&MPT=P.
                If StrMnuType = "M" Then
                    StrFinalLnk = StrLink
                Else
                    StrFinalLnk = StrLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = StrPageHidVal
                DrMnu = Nothing

                StrCommand = "<SCRIPT language='javascript'>FnLinkUp('" & StrFinalLnk & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", StrCommand)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcBtnUp, but it asks FnGetTopMenuDetl for the top menu and registers under
    ''' the key "CloseMenu".
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsMnuDtl As New DataSet
            Dim StrLink, StrFinalLnk, StrCommand, StrMnuType, StrPageHidVal As String

            dsMnuDtl = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))

            If dsMnuDtl.Tables.Count > 0 AndAlso dsMnuDtl.Tables(0).Rows.Count > 0 Then
                Dim DrMnu As DataRow
                DrMnu = dsMnuDtl.Tables(0).Rows(0)

                StrPageHidVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DrMnu.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMnu.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMnu.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMnu.Item("AccessRights"), "String").Trim

                StrLink = FnChkDBNull(DrMnu.Item("link"), "String").Trim

                StrMnuType = FnChkDBNull(DrMnu.Item("MnuType"), "String").Trim
                If StrMnuType = "M" Then
                    StrFinalLnk = StrLink
                Else
                    StrFinalLnk = StrLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = StrPageHidVal
                DrMnu = Nothing

                StrCommand = "<SCRIPT language='javascript'>FnLinkUp('" & StrFinalLnk & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", StrCommand)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores ColnEntVar in the session under the screen ID plus "EntColl". For example, screen
    ''' "S5" uses "S5EntColl". Both branches leave the session entry holding the current collection.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(strScrId & "EntColl") Is Nothing Then
                Session.Add(strScrId & "EntColl", ColnEntVar)
            Else
                Session(strScrId & "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Pairs with AsgnEntColintoStorage. It restores the collection saved for this screen ID, or
    ''' builds a fresh one when none exists. Because the key holds only the screen ID, two windows
    ''' of the same screen in one session share one entry.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Not Session(strScrId & "EntColl") Is Nothing Then
                ColnEntVar = Session(strScrId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
