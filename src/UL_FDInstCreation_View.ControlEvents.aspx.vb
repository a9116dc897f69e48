Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.SqlClient
Imports TTDataAccess.TTDatabase
Imports TTDateWeb.TTDate
Imports TTtext.FRW
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONO.SAM
Imports WELNONO.DAL_WELNONO
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTXMLMessage
Imports OM_MainPage
Imports OM_DEPOSITS.DEPOSITS_OM


Partial Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

#Region "Global Var Declaration"
    '****************Default Var.***************

    '****************Default Var.***************
    'Added for screen specific variables



#End Region 'Global Var Declaration

#Region "Screen Var Declaration"
#End Region

#Region "Screen Controls"
#End Region


    ''' <summary>
    ''' Handles the postback that carries the user's answer from the message dialog, read from
    ''' HdnErrMsgvalue. A Y answer with a business-rule exception stored in StrRtnErrMsg reruns the
    ''' current toolbar action with blnAllowOverride set. A pending close flag from an earlier
    ''' postback releases the screen. Any other case restores the toolbar to the previous action
    ''' held in ViewState("PreTBAction"). Any error goes to the shared error page.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object,
       ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        Dim blnCancelAction As Boolean
        Dim StrErrAction As String
        Dim strarrData() As String

        Try
            blnCancelAction = False

            StrErrAction = HdnErrMsgvalue.Value

            ' VB And does not short-circuit, so FnIsMsgTypeExist runs even when the answer is not
            ' Y. The message type name is upper-cased before the lookup.
            If StrErrAction = "Y" And FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("BRExceptions")) = True Then
                ' The flag is set before FnToolbarActions runs, so the repeated action sees it.
                ' The column is first reset to the previous action.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Clearing the answer keeps a later postback of this button from taking the
                ' override path again.
                HdnErrMsgvalue.Value = ""
            ElseIf Me.ViewState("IsFromPostBack") = "True" Then
                ' On this path ProcBtnUp runs and the handler exits at once. None of the toolbar
                ' restore steps below are reached.
                ProcBtnUp()
                ''adding the code here to close this window so that only btnup is availabe
                If IsChildPage = True Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ' Resetting to "False" makes the next dialog postback fall through to the normal
                ' branch.
                Me.ViewState("IsFromPostBack") = "False"

                Dim StrScrId As String
                StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
                ' The keys are the screen id plus a suffix, so screen id S1 clears S1EntColl and
                ' S1Dsflds. These are the same names the child-menu click fills before it opens
                ' another screen.
                Session(StrScrId + "EntColl") = Nothing
                Session(StrScrId + "Dsflds") = Nothing

                Exit Sub
            Else
                ' IsFromEvent holds "True#ControlId" as set by the two button handlers below. For
                ' example, "True#BTNintparam" splits into True and BTNintparam: the flag becomes
                ' "True" and focus goes back to the button. A value with more than two parts
                ' matches no case and is kept whole, so it does not equal "True".
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    strarrData = ViewState("IsFromEvent").Split("#")
                    Select Case strarrData.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = strarrData(0)
                        Case 2
                            ViewState("IsFromEvent") = strarrData(0)
                            SetFocus(strarrData(1))
                    End Select
                End If

                ' When the dialog came from a button event, none of the toolbar work below runs.
                ' The flag is only reset to "False" at the Else further down.
                If ViewState("IsFromEvent") <> "True" Then
                    ' Only the create action C treats a Process-type message specially. An N
                    ' answer cancels the action. Any other answer, on a page with a child page,
                    ' saves the current evOprtnTag into ViewState("OprtnTagTemp") and makes M the
                    ' previous action.
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            If StrErrAction = "N" Then
                                blnCancelAction = True
                            Else
                                'moving the value from evOprtn to OprtnTag
                                'save previous toolbar actoin and chage the toolbar to
                                'Modify when authorisation control is activated (showing IMP error msg, on save)
                                'When user click Yes or No, the enabled toolbar should be modify
                                ' 'Modify, so enabling again
                                If blnHasChildPage = True Then
                                    ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                    ViewState("PreTBAction") = "M"
                                End If
                            End If
                        End If
                    End If

                    ''Asgn evctrolrec function shud be before ftndatasaveDisptoGrd
                    ''otherwise, data will be clear before conversion
                    'Asgn evctrolrec function shud be before
                    'ftndatasaveDisptoGrd otherwise, data will be clear before
                    'conversion and so value in these col will be lost
                    FnRetriveFromDs()
                    ''else below, btn dis is called

                    If blnCancelAction = True Then
                        ' Z is the same value that procInitEntVar gives evOprtnTag at start.
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)

                    End If

                    ' From here on, the column, ToolTxt and the client toolbar all take the same
                    ' PreTBAction value. FnChangeToPreTBAction goes last so its script is built
                    ' from the state set by the lines above.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)

                    FnChangeToPreTBAction()

                    ' Rows(0) needs TBLCONTROLDEF to have at least one row. An empty table throws
                    ' and ends on the error page. A report window opens only when the answer is O
                    ' and a URL is present.
                    If dsFlds.Tables("TBLCONTROLDEF").Rows(0).Item("URL") <> "" And StrErrAction = "O" Then
                        With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                            ProcGenerateRpt(.Item("URL"))
                        End With
                        FnFocusToFirstCtl()
                    End If
                Else
                    ' Resetting the flag means the next dialog answer goes through the toolbar
                    ' path unless a button sets it again.
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ' Each handler here follows the same pattern: publish the exception, keep a translated
            ' message in Session("TTErrMsg"), and redirect. Response.Redirect with one argument
            ' ends the response.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Drops the page's references to its helper objects and cached data once the request is done.
    ''' Assigning Nothing to the Boolean fields sets them to False.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object,
   ByVal e As System.EventArgs) Handles Me.Unload
        Try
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
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")

        End Try
    End Sub

    Private Sub ADDApplnAddr_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ADDApplnAddr.ServerClick
        Try
            ' In the modes V, U and H, the dialog also receives Y through HDNHDNAddr. In other
            ' modes the hidden field keeps whatever value it already had.
            HDNApplicantAdd.Value = FnChangeAttrib(HDNApplicantAdd.Value)

            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then HDNHDNAddr.Value = "Y"


            Dim StrScript As String

            ' The browser opens the shared address dialog with the current address and mode flag.
            ' It writes the returned str back into HDNApplicantAdd and moves focus back to the
            ' button. The address reaches the server only on a later postback.
            StrScript = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
                                 "argobject.strtag=document.getElementById('HDNHDNAddr').value; argobject.str=document.getElementById('HDNApplicantAdd').value;" & _
                                 " objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;" & _
                                 "edge: Sunken;directories=no;center: Yes;help: no;" & _
                                 "scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
                                 "document.getElementById('HDNApplicantAdd').value=objAdd.str;" & _
                                 "document.getElementById('ADDApplnAddr').focus();</script>"

            ' The key Address is shared with the nominee address handler. Only the first of the
            ' two registered in one request is rendered.
            RegisterStartupScript("Address", StrScript)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub IMGAppSign_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles IMGAppSign.ServerClick
        Try

            ' These values are stored in the session before the script is registered, so they are
            ' in place by the time the browser's request for the image page arrives. Purpose A is
            ' set with the branch, product, account and customer ids taken from the screen.
            Session("Img_Purpose") = "A"
            Session("Img_BrID") = TXTBrID.Text
            Session("Img_PrdID") = LBLPrdID.Text
            Session("Img_AcctID") = TXTAcctID.Text
            Session("Img_CusID") = VLBCusID.Text

            Dim StrScriptString As String
            ' The fixed window name Image makes repeated clicks load into the same browser window.
            StrScriptString = "<script language='javascript'>var objAdd=new Object();" & _
                                 "objAdd=window.open(""/Includes/UL_ImageDetl_Add.aspx"",'Image','height=450,fullscreen=no,width=550,status=yes,toolbar=no,menubar=no,left=50,top=25,resizable=no,location=no');</script>"
            RegisterStartupScript("Image", StrScriptString)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    ''' <summary>
    ''' Works the same as the applicant address handler, but uses HDNNomAddr, HDNHdnNom and
    ''' ADDNomAddrs in place of the applicant fields.
    ''' </summary>
    Private Sub ADDNomAddrs_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ADDNomAddrs.ServerClick
        Try

            HDNNomAddr.Value = FnChangeAttrib(HDNNomAddr.Value)

            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then HDNHdnNom.Value = "Y"

            Dim StrScriptString As String

            StrScriptString = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
                                  "argobject.strtag=document.getElementById('HDNHdnNom').value; argobject.str=document.getElementById('HDNNomAddr').value;" & _
                                  " objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;" & _
                                  "edge: Sunken;directories=no;center: Yes;help: no;" & _
                                  "scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
                                  "document.getElementById('HDNNomAddr').value=objAdd.str;" & _
                                  "document.getElementById('ADDNomAddrs').focus();</script>"

            RegisterStartupScript("Address", StrScriptString)


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub btnChildMnu_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChildMnu.ServerClick
        Dim strScript As String
        Dim i, intNoScreens As Integer
        Dim StrWinDetl As String
        Dim StrScrArgs() As String

        Try

            ' Before a child screen opens, the current toolbar action is kept under the key screen
            ' id plus PrntTlBarAXN. The parent ids are kept as MID|SCRID, for example M1|S1.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) + "PrntTlBarAXN") = ToolTxt.Value.Trim
            Session("PrntIDs") = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID) + "|" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            ' These calls save key fields, the data set, session variables, the entity collection
            ' and dsFlds in this order. All of it is stored before the script that opens the child
            ' window is sent.
            ProcAsgnKeyFldValToSes()
            FnAssignToDataset()
            FnAsgnSessionVar()
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            ' Each part of HDNCommon split on | becomes one quoted argument. For example, a|b|c
            ' gives FnOpenWindow('a','b','c'). JavaScriptStringEncode escapes quotes and
            ' backslashes so an argument cannot end its string literal.
            StrScrArgs = FnSplit(HDNCommon.Value, "|")
            StrWinDetl = "FnOpenWindow("
            intNoScreens = StrScrArgs.Length - 1
            For i = 0 To intNoScreens
                If i <> StrScrArgs.Length - 1 Then
                    StrWinDetl = StrWinDetl + "'" + System.Web.HttpUtility.JavaScriptStringEncode(StrScrArgs(i)) + "',"
                Else
                    StrWinDetl = StrWinDetl + "'" + System.Web.HttpUtility.JavaScriptStringEncode(StrScrArgs(i)) + "')"
                End If
            Next
            ' Clearing HDNCommon keeps a later postback from reusing the same child screen
            ' arguments.
            HDNCommon.Value = ""

            strScript = "<SCRIPT language='javascript'>" & StrWinDetl & "</SCRIPT>"
            RegisterStartupScript("OpenChildPage", strScript)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    ''' <summary>
    ''' Runs the server event for the interest parameters button. When FnUIEventRtnFuncs returns
    ''' anything but -1, a message page is shown and the handler exits. The user's answer then comes
    ''' back through btnHdnErrMsg_ServerClick, which reads IsFromEvent and returns focus to this
    ''' button.
    ''' </summary>
    Private Sub BTNintparam_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNintparam.ServerClick

        Dim ReturnVal As Object
        Dim strValue As String

        Try

            'Associate javascript functions to client events
            BTNintparam.Attributes.Add("onclick", "fnOnProcessStart();")

            ReturnVal = FnUIEventRtnFuncs("BTNintparam", "ServerClick")
            ' ReturnVal is an Object, so this comparison is done late-bound against the string -1.
            If ReturnVal <> "-1" Then
                ViewState("IsFromEvent") = "True#BTNintparam"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            'Asgn evctrolrec function shud be before  'ftndatasaveDisptoGrd'otherwise, data will be clear before 'conversion

            FnRetriveFromDs()
            ' Of the two button handlers, only this one rewrites HDNparam through
            ' FnChangeAttribute, after the data set has been read back.
            HDNparam.Value = FnChangeAttribute(HDNparam.Value)
            FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                strValue = FnRtnColValue("evOMSplValue")
                ' The value of evOMSplValue is registered exactly as stored, so it must carry its
                ' own script tags. The key is the button id, so it does not clash with the focus
                ' script registered next.
                RegisterStartupScript("BTNintparam", strValue)
            End If
            SetFocus("BTNintparam")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Works the same as the interest parameters handler, with its own event name, IsFromEvent
    ''' value and script key, but leaves HDNparam untouched.
    ''' </summary>
    Private Sub BTNRateofInt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNRateofInt.ServerClick

        Dim ReturnVal As Object
        Dim strValue As String

        Try

            'Associate javascript functions to client events
            BTNRateofInt.Attributes.Add("onclick", "fnOnProcessStart();")

            ReturnVal = FnUIEventRtnFuncs("BTNRateofInt", "ServerClick")
            If ReturnVal <> "-1" Then
                ViewState("IsFromEvent") = "True#BTNRateofInt"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            'Asgn evctrolrec function shud be before  'ftndatasaveDisptoGrd'otherwise, data will be clear before 'conversion

            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                strValue = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("BTNRateofInt", strValue)
            End If
            SetFocus("BTNRateofInt")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Builds ColnEntVar as 24 collections, indexes 0 to 23. Each collection holds a value under
    ''' the key INNERTEXT and the variable name under the key NAME. ReDim without Preserve drops any
    ''' earlier collections, so calling this again resets every variable. A session value that is
    ''' missing is stored as Nothing.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection()
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(0).Add("evUsrId", "NAME", Nothing, Nothing)


            '3. Populating the evJobRole
            'inserting the values... 
            ColnEntVar(1) = New Collection()
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(1).Add("evJobRole", "NAME", Nothing, Nothing)

            '4. Populating the evLogDt
            'inserting the values 

            ColnEntVar(2) = New Collection()
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(2).Add("evLogDt", "NAME", Nothing, Nothing)

            '5. Populating the evLogTime
            'inserting the values 

            ColnEntVar(3) = New Collection()
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(3).Add("evLogTime", "NAME", Nothing, Nothing)

            '6. Populating the evMnuId
            'inserting the values 

            ColnEntVar(4) = New Collection()
            ' The menu id, screen id and access rights come from positions in HdnPageQryStrVal
            ' rather than from the session.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(4).Add("evMnuId", "NAME", Nothing, Nothing)

            '7 Populating the evScrId
            'inserting the values 

            ColnEntVar(5) = New Collection()
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(5).Add("evScrId", "NAME", Nothing, Nothing)

            '8. Populating the evOprtnTag
            'inserting the values 

            ColnEntVar(6) = New Collection()
            ' evOprtnTag starts as Z, the same value the dialog handler sets when an action is
            ' cancelled.
            ColnEntVar(6).Add("Z", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(6).Add("evOprtnTag", "NAME", Nothing, Nothing)

            '9. Populating the evRecStatus
            'inserting the values 

            ColnEntVar(7) = New Collection()
            ColnEntVar(7).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(7).Add("evRecStatus", "NAME", Nothing, Nothing)


            '10. Populating the evTaskName
            'inserting the values 

            ColnEntVar(8) = New Collection()
            ColnEntVar(8).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(8).Add("evTaskName", "NAME", Nothing, Nothing)

            '11 Populating theevBrId 
            'inserting the values 
            ColnEntVar(9) = New Collection()
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(9).Add("evBrId", "NAME", Nothing, Nothing)


            '12 Populating theevBrName 
            'inserting the values 
            ColnEntVar(10) = New Collection()
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(10).Add("evBrName", "NAME", Nothing, Nothing)


            '13. Populating the evBusnsDt
            'inserting the values 

            ColnEntVar(11) = New Collection()
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(11).Add("evBusnsDt", "NAME", Nothing, Nothing)

            '14 Populating the evBrCyId 
            'inserting the values 
            ColnEntVar(12) = New Collection()
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(12).Add("evBrCyId", "NAME", Nothing, Nothing)

            '15 Populating the evBrDefLangId 
            'inserting the values 
            ColnEntVar(13) = New Collection()
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(13).Add("evBrDefLangId", "NAME", Nothing, Nothing)

            '16 Populating the evAccessRights
            'inserting the values 
            ColnEntVar(14) = New Collection()
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.ACR), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(14).Add("evAccessRights", "NAME", Nothing, Nothing)

            '18 Populating the evDatetime 
            'inserting the values 
            ColnEntVar(15) = New Collection()
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(15).Add("evDateTime", "NAME", Nothing, Nothing)

            '19 Populating the ev userLang 
            'inserting the values 
            ColnEntVar(16) = New Collection()
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(16).Add("evUsrBrwLang", "NAME", Nothing, Nothing)

            'Insert evGenUniqueID
            ColnEntVar(17) = New Collection()
            ' The session id becomes evGenUniqueID, so every page in the same browser session gets
            ' the same value.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", Nothing, Nothing)
            ColnEntVar(17).Add("evGenUniqueID", "NAME", Nothing, Nothing)

            'Insert evOMSplValue
            ColnEntVar(18) = New Collection()
            ColnEntVar(18).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(18).Add("evOMSplValue", "NAME", Nothing, Nothing)


            'Insert evOMSessionValue
            ColnEntVar(19) = New Collection()
            ColnEntVar(19).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(19).Add("evOMSessionValue", "NAME", Nothing, Nothing)


            'Insert evCmpName
            ColnEntVar(20) = New Collection()
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(20).Add("evCmpName", "NAME", Nothing, Nothing)

            'Insert evRecModifiedStatus
            ColnEntVar(21) = New Collection()
            ColnEntVar(21).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME", Nothing, Nothing)

            'Insert evModifiedBy
            ColnEntVar(22) = New Collection()
            ColnEntVar(22).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(22).Add("evModifiedBy", "NAME", Nothing, Nothing)

            'Insert evModifiedDate
            ColnEntVar(23) = New Collection()
            ColnEntVar(23).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(23).Add("evModifiedDate", "NAME", Nothing, Nothing)

        Catch ex As Exception
            ' Unlike the event handlers, this sub rethrows, so its caller decides how an error is
            ' reported.
            Throw
        End Try
    End Sub

End Class
