Imports System.Data
Imports System.Resources
Imports WELNONOFRW.FRW.TTErrorHandler
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

#Region "Menu Level Administration"
    ''' <summary>
    ''' Stores the branch, product, account and customer values and the selected interest type and
    ''' action in session keys prefixed "Img_", then opens the image page in a popup; the popup URL
    ''' carries no query string, so these session entries are the only data this handler hands it.
    ''' </summary>
    Private Sub IMGAppSign_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IMGAppSign.ServerClick
        Try

            Session("Img_Purpose") = "A"
            Session("Img_BrID") = TXTBrID.Text
            Session("Img_PrdID") = LBLPrdID.Text
            Session("Img_AcctID") = TXTAcctID.Text
            Session("Img_CusID") = TXTCusID.Text
            Session("Img_FOR_APPROVE") = "Y"
            ' SelectedItem is Nothing when the list has no selection, so reading Value would raise
            ' and send the request through the Catch block to the error page.
            Session("Img_CBOINTTYPE") = CBOINTTYPE.SelectedItem.Value.ToString
            Session("Img_CBOACTION") = CBOACTION.SelectedItem.Value.ToString

            Dim StrScript As String = "<script language='javascript'>var objAdd=new Object();" & _
                                "objAdd=window.open(""/Includes/UL_Image_add.aspx"",'Image'," & _
                                "'height=450,fullscreen=no,width=550,status=yes,toolbar=no," & _
                                "menubar=no,left=50,top=25,resizable=no,location=no');</script>"
            ' The script is emitted with the page, so the popup opens when the browser loads the
            ' response; reusing the key "Image" within one request registers the script only once.
            RegisterStartupScript("Image", StrScript)
        Catch ex As Exception
            ' Every handler here uses the same error path: publish the exception, build a message
            ' in the language held by strlang into session "TTErrMsg", then redirect to the shared
            ' error page that reads it.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the nominee address button and only prepares data for a client-side address dialog;
    ''' the edited address comes back through the HDNNomAddr hidden field, not through this handler.
    ''' </summary>
    Private Sub ADDNomAddrs_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDNomAddrs.ServerClick
        Try
            ' The hidden field is passed through FnChangeAttrib before the page renders, so the
            ' dialog script reads the converted value rather than the raw posted one.
            HDNNomAddr.Value = FnChangeAttrib(HDNNomAddr.Value)
            ' In toolbar modes "V", "U" or "H" the flag HDNHdnNom is set to "Y" and handed to the
            ' dialog as argobject.strtag; in any other mode it keeps whatever value it already
            ' held.
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHdnNom.Value = "Y"
            End If

            ' The dialog receives the flag and the address through argobject; its callback writes
            ' the returned str back into HDNNomAddr so the next postback carries the edited
            ' address, and refocuses the button only while it is enabled.
            Dim StrScript As String = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
                                "argobject.strtag=document.getElementById('HDNHdnNom').value; " & _
                                "argobject.str=document.getElementById('HDNNomAddr').value; " & _
                                "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px;" & _
                                " dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No;" & _
                                " status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;',function(objAdd) " & _
                                "{document.getElementById('HDNNomAddr').value=objAdd.str; " & _
                                "if (document.getElementById('ADDNomAddrs').disabled == false)document.getElementById('ADDNomAddrs').focus();});</script>"
            RegisterStartupScript("Address", StrScript)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Saves the current form state into session and then has the browser call FnOpenWindow with
    ''' the arguments held in HDNCommon.
    ''' </summary>
    Private Sub btnChildMnu_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChildMnu.ServerClick
        Dim StrScript As String
        Dim var, intUpper As Integer
        Dim FuncCall As String
        Dim strArr() As String
        Try
            ' The session key is prefixed with the second segment of HdnPageQryStrVal, the value
            ' procInitEntVar stores as evScrId; for a segment of "S20" the trimmed toolbar action
            ' lands under "S20PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = ToolTxt.Value.Trim
            ' PrntIDs joins the first and second segments with "|", so segments "M10" and "S20"
            ' give "M10|S20".
            Session("PrntIDs") = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "|" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' All the state-saving calls finish before the script is built, so whatever they store
            ' is already in session when the child page is requested.
            ProcAsgnKeyFldValToSes()
            FnAssignToDataset()  ''This Function for Assigning dataset to form fields
            FnAsgnSessionVar()
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            ' HDNCommon holds the child-page arguments separated by "|"; each piece becomes one
            ' quoted JavaScript argument, so "a|b|c" yields FnOpenWindow('a','b','c').
            strArr = FnSplit(HDNCommon.Value, "|")
            FuncCall = "FnOpenWindow("
            intUpper = strArr.Length - 1
            For var = 0 To intUpper
                ' Only the last element is closed with ")" instead of a comma, which keeps the
                ' argument list well formed.
                If var = strArr.Length - 1 Then
                    ' JavaScriptStringEncode escapes quotes, backslashes and control characters,
                    ' so a value containing an apostrophe cannot end the quoted literal early.
                    FuncCall = FuncCall & "'" & System.Web.HttpUtility.JavaScriptStringEncode(strArr(var)) & "')"
                Else
                    FuncCall = FuncCall & "'" & System.Web.HttpUtility.JavaScriptStringEncode(strArr(var)) & "',"
                End If
            Next var
            ' The field is emptied on the server, so the page renders it blank and the next
            ' postback does not carry the same child-page arguments again.
            HDNCommon.Value = ""
            StrScript = "<SCRIPT language='javascript'>" & FuncCall & "</SCRIPT>"
            RegisterStartupScript("OpenChildPage", StrScript)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Raised when the customer id text changes; the same handler pattern is repeated below for
    ''' other controls with only the control id changed.
    ''' </summary>
    Private Sub TXTCusID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCusID.TextChanged
        Try
            ' The attribute is added on every run of the handler, so the rendered control asks the
            ' client to run fnOnProcessStart when its server event fires.
            TXTCusID.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            Dim StrUIValue As String
            Dim ObjResult As Object
            ' ObjResult is an Object compared to a string, so the test is a late-bound comparison;
            ' any result other than "-1" takes the message path, while "-1" continues with normal
            ' processing.
            ObjResult = FnUIEventRtnFuncs("TXTCusID", "TextChanged")
            If ObjResult <> "-1" Then
                ' View state records "True#" followed by the control id, marking which control
                ' started the event that leads to the message page; the value survives the
                ' postback.
                ViewState("IsFromEvent") = "True#TXTCusID"
                ' The message page is shown with the trimmed toolbar action, then FnGetOMTaskGroup
                ' is called with the page's dsFlds.
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                ' On the normal path the page reloads its data from the dataset and applies the
                ' returned session values before evOMSplValue is read.
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                ' A non-empty evOMSplValue is registered verbatim as a startup script under the
                ' control id as key, so it must already contain complete script markup.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrUIValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TXTCusID", StrUIValue)
                End If
                ' Focus is returned to the control that raised the event, so the user continues
                ' from the same field after the postback.
                SetFocus("TXTCusID")

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the customer id handler, with TXTNominID used as the event source, view state
    ''' marker, script key and focus target.
    ''' </summary>
    Private Sub TXTNominID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTNominID.TextChanged
        Try
            TXTNominID.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            Dim StrUIValue As String
            Dim ObjResult As Object
            ObjResult = FnUIEventRtnFuncs("TXTNominID", "TextChanged")
            If ObjResult <> "-1" Then
                ViewState("IsFromEvent") = "True#TXTNominID"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrUIValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TXTNominID", StrUIValue)
                End If
                SetFocus("TXTNominID")

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for the checkbox; CheckedChanged replaces TextChanged both in the event name
    ''' passed on and in the client attribute.
    ''' </summary>
    Private Sub CHKAcctLvlAddr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKAcctLvlAddr.CheckedChanged
        Try
            CHKAcctLvlAddr.Attributes.Add("OnCheckedChanged", "fnOnProcessStart();")
            Dim StrUIValue As String
            Dim ObjResult As Object
            ObjResult = FnUIEventRtnFuncs("CHKAcctLvlAddr", "CheckedChanged")
            If ObjResult <> "-1" Then
                ViewState("IsFromEvent") = "True#CHKAcctLvlAddr"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrUIValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("CHKAcctLvlAddr", StrUIValue)
                End If
                SetFocus("CHKAcctLvlAddr")

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for the guardian id box, whose full control id is reused unchanged in every place
    ''' the pattern needs it.
    ''' </summary>
    Private Sub TXTGuardID_DEP_tAcctGuardLnk_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTGuardID_DEP_tAcctGuardLnk.TextChanged
        Try
            TXTGuardID_DEP_tAcctGuardLnk.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            Dim StrUIValue As String
            Dim ObjResult As Object
            ObjResult = FnUIEventRtnFuncs("TXTGuardID_DEP_tAcctGuardLnk", "TextChanged")
            If ObjResult <> "-1" Then
                ViewState("IsFromEvent") = "True#TXTGuardID_DEP_tAcctGuardLnk"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrUIValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TXTGuardID_DEP_tAcctGuardLnk", StrUIValue)
                End If
                SetFocus("TXTGuardID_DEP_tAcctGuardLnk")

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Buttons follow the same flow, but attach fnOnProcessStart to the rendered onclick attribute
    ''' and report "ServerClick" as the event name.
    ''' </summary>
    Private Sub BTNMaturityAmt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNMaturityAmt.ServerClick
        Try
            BTNMaturityAmt.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim StrUIValue As String
            Dim ObjResult As Object
            ObjResult = FnUIEventRtnFuncs("BTNMaturityAmt", "ServerClick")
            If ObjResult <> "-1" Then
                ViewState("IsFromEvent") = "True#BTNMaturityAmt"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrUIValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNMaturityAmt", StrUIValue)
                End If
                SetFocus("BTNMaturityAmt")

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Differs from the other button handlers in two steps on the normal path: HDNparam is
    ''' rewritten, and a second, fixed script is always registered.
    ''' </summary>
    Private Sub BTNintparam_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNintparam.ServerClick
        Try
            BTNintparam.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim StrUIValue, StrScript As String
            Dim ObjResult As Object
            ObjResult = FnUIEventRtnFuncs("BTNintparam", "ServerClick")
            If ObjResult <> "-1" Then
                ViewState("IsFromEvent") = "True#BTNintparam"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                ' HDNparam is converted after the dataset reload and before session values are
                ' applied, so FnAssgnSessValFrmOM runs with the converted value already in place.
                HDNparam.Value = FnChangeAttribute(HDNparam.Value)
                FnAssgnSessValFrmOM()

                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrUIValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNintparam", StrUIValue)
                End If
                ' FnInterestPaymentEn is registered whether or not evOMSplValue produced a script;
                ' its separate key "investmentScript2" keeps it from clashing with the
                ' "BTNintparam" key, so both scripts are emitted.
                StrScript = "<script type=""text/javascript"">FnInterestPaymentEn();</script>"
                RegisterStartupScript("investmentScript2", StrScript)
                SetFocus("BTNintparam")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as BTNMaturityAmt, with BTNRateofInt as event source, marker, script key and focus
    ''' target.
    ''' </summary>
    Private Sub BTNRateofInt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNRateofInt.ServerClick
        Try
            BTNRateofInt.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim StrUIValue As String
            Dim ObjResult As Object
            ObjResult = FnUIEventRtnFuncs("BTNRateofInt", "ServerClick")
            If ObjResult <> "-1" Then
                ViewState("IsFromEvent") = "True#BTNRateofInt"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrUIValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNRateofInt", StrUIValue)
                End If
                SetFocus("BTNRateofInt")

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region 'Menu Level Administration Functions
#Region "PageInitialization"
    ''' <summary>
    ''' Builds ColnEntVar as a table of named values; the names stored here, such as evOMSplValue,
    ''' are the ones the event handlers above pass to FnRtnColValue.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve discards earlier entries, so each call resets every value,
            ' including evOMSplValue back to ""; an upper bound of 23 gives 24 slots.
            ReDim ColnEntVar(23)
            ' Collection.Add takes the item first and the key second, so each entry can be read by
            ' "INNERTEXT" (the value) or "NAME" (the variable name); a fresh Collection per slot
            ' keeps the two keys from clashing with earlier adds.
            ColnEntVar(0) = New Collection : ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(0).Add("evUsrId", "NAME", Nothing, Nothing)
            ColnEntVar(1) = New Collection : ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(1).Add("evJobRole", "NAME", Nothing, Nothing)
            ColnEntVar(2) = New Collection : ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(2).Add("evLogDt", "NAME", Nothing, Nothing)
            ColnEntVar(3) = New Collection : ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(3).Add("evLogTime", "NAME", Nothing, Nothing)
            ' Segments 1, 2 and 4 of HdnPageQryStrVal feed evMnuId, evScrId and evAccessRights;
            ' segment 3 is not read in this method.
            ColnEntVar(4) = New Collection : ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT", Nothing, Nothing) : ColnEntVar(4).Add("evMnuId", "NAME", Nothing, Nothing)
            ColnEntVar(5) = New Collection : ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT", Nothing, Nothing) : ColnEntVar(5).Add("evScrId", "NAME", Nothing, Nothing)
            ' evOprtnTag is the only entry seeded with a fixed non-empty literal, "Z"; seven other
            ' entries start as empty strings.
            ColnEntVar(6) = New Collection : ColnEntVar(6).Add("Z", "INNERTEXT", Nothing, Nothing) : ColnEntVar(6).Add("evOprtnTag", "NAME", Nothing, Nothing)
            ColnEntVar(7) = New Collection : ColnEntVar(7).Add("", "INNERTEXT", Nothing, Nothing) : ColnEntVar(7).Add("evRecStatus", "NAME", Nothing, Nothing)
            ColnEntVar(8) = New Collection : ColnEntVar(8).Add("", "INNERTEXT", Nothing, Nothing) : ColnEntVar(8).Add("evTaskName", "NAME", Nothing, Nothing)
            ColnEntVar(9) = New Collection : ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(9).Add("evBrId", "NAME", Nothing, Nothing)
            ColnEntVar(10) = New Collection : ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(10).Add("evBrName", "NAME", Nothing, Nothing)
            ColnEntVar(11) = New Collection : ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(11).Add("evBusnsDt", "NAME", Nothing, Nothing)
            ColnEntVar(12) = New Collection : ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(12).Add("evBrCyId", "NAME", Nothing, Nothing)
            ColnEntVar(13) = New Collection : ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(13).Add("evBrDefLangId", "NAME", Nothing, Nothing)
            ColnEntVar(14) = New Collection : ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT", Nothing, Nothing) : ColnEntVar(14).Add("evAccessRights", "NAME", Nothing, Nothing)
            ColnEntVar(15) = New Collection : ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(15).Add("evDateTime", "NAME", Nothing, Nothing)
            ColnEntVar(16) = New Collection : ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(16).Add("evUsrBrwLang", "NAME", Nothing, Nothing)
            ' evGenUniqueID takes the ASP.NET session id, so it holds the same value for every
            ' request in one user session.
            ColnEntVar(17) = New Collection : ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", Nothing, Nothing) : ColnEntVar(17).Add("evGenUniqueID", "NAME", Nothing, Nothing)
            ColnEntVar(18) = New Collection : ColnEntVar(18).Add("", "INNERTEXT", Nothing, Nothing) : ColnEntVar(18).Add("evOMSplValue", "NAME", Nothing, Nothing)
            ColnEntVar(19) = New Collection : ColnEntVar(19).Add("", "INNERTEXT", Nothing, Nothing) : ColnEntVar(19).Add("evOMSessionValue", "NAME", Nothing, Nothing)
            ColnEntVar(20) = New Collection : ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT", Nothing, Nothing) : ColnEntVar(20).Add("evCmpName", "NAME", Nothing, Nothing)
            ColnEntVar(21) = New Collection : ColnEntVar(21).Add("", "INNERTEXT", Nothing, Nothing) : ColnEntVar(21).Add("evRecModifiedStatus", "NAME", Nothing, Nothing)
            ColnEntVar(22) = New Collection : ColnEntVar(22).Add("", "INNERTEXT", Nothing, Nothing) : ColnEntVar(22).Add("evModifiedBy", "NAME", Nothing, Nothing)
            ColnEntVar(23) = New Collection : ColnEntVar(23).Add("", "INNERTEXT", Nothing, Nothing) : ColnEntVar(23).Add("evModifiedDate", "NAME", Nothing, Nothing)
        Catch ex As Exception
            ' Throw with no argument rethrows the caught exception with its stack intact, leaving
            ' handling to the caller, unlike the event handlers, which publish and redirect.
            Throw
        End Try
    End Sub
#End Region
End Class
