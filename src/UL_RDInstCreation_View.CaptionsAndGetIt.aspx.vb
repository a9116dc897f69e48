' Fills the captions on the Recurring Deposits view screen and handles its toolbar and GetIt
' navigation. Everything is keyed off the pipe-separated HdnPageQryStrVal value, whose first four
' parts are menu id, screen id, menu path and access rights. Toolbar actions G, H and U switch the
' operation tag held in the ColnEntVar column collection, which is read and written through
' FnRtnColValue and FnChangeColValues, and then copy columns and dataset fields into storage and
' session. From view mode ("V") those actions redirect to the add page instead of loading data in
' place. GetIt resolves typed text to another screen, stores that screen's call details in
' session, and then redirects or opens a window; every method here rethrows any exception to its
' caller unchanged.
Imports System.Web.UI

Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page

#Region "Function to Assign Captions from Resource XML"

    ''' <summary>
    ''' Sets the text of each caption label on the page. Every call passes FnAsgnCaptn four things:
    ''' the XML document, a literal English caption, the field key, and the resource entry read for
    ''' the current language strlang under the key "&lt;menu id&gt;_&lt;field key&gt;". The document
    ''' is only passed along and is never reassigned here, despite being ByRef.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        Try
            '------ Assign Value to the Captions 

            Dim strSrNo As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' strSrNo is position 1 of the hidden value, which FnGHUToolBarAction reads as the
            ' menu id, so resource keys are scoped per menu entry. For example, with menu id M01
            ' the branch caption is looked up as "M01_BrID" and the page title as "M01_PGCaption".
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Recurring Deposits", "PGCaption", objTdll.FNReadResource(strSrNo + "_PGCaption", strlang, "CAPTION"))    'txtPGCaption
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strSrNo + "_BrID", strlang, "CAPTION"))    'txtBrID
            LLBLPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(strSrNo + "_PrdID", strlang, "CAPTION"))    'lblPrdID
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strSrNo + "_AcctID", strlang, "CAPTION"))    'lblAcctID 
            LCBOAccType.Text = FnAsgnCaptn(xmlDoc, "Mode of Operation", "AccType", objTdll.FNReadResource(strSrNo + "_AccType", strlang, "CAPTION"))    'lblAccType
            LVLBCusID.Text = FnAsgnCaptn(xmlDoc, "Customer/Folio NO", "CusID", objTdll.FNReadResource(strSrNo + "_CusID", strlang, "CAPTION"))    'vlblCusID
            LVLBApplntLName.Text = FnAsgnCaptn(xmlDoc, "Name", "ApplntLName", objTdll.FNReadResource(strSrNo + "_ApplntLName", strlang, "CAPTION"))    'vlblApplntName
            LADDApplnAddr.Text = FnAsgnCaptn(xmlDoc, "Address", "ApplnAddr", objTdll.FNReadResource(strSrNo + "_ApplnAddr", strlang, "CAPTION"))    'addrApplnAddrs 
            LIMGAppSign.Text = FnAsgnCaptn(xmlDoc, "Signature", "Appsign", objTdll.FNReadResource(strSrNo + "_Appsign", strlang, "CAPTION"))    'ImgAppsign 
            LVLBNominID.Text = FnAsgnCaptn(xmlDoc, "Nominee ID", "NominID", objTdll.FNReadResource(strSrNo + "_NominID", strlang, "CAPTION"))    'vlblNominID
            LVLBDOB_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Nominee DOB", "DOB_DEP_tApplntNomneeDetl", objTdll.FNReadResource(strSrNo + "_DOB_DEP_tApplntNomneeDetl", strlang, "CAPTION"))    'vlblDOB_DEP_tApplntNomneeDetl
            LVLBNominReln.Text = FnAsgnCaptn(xmlDoc, "Nominee Relationship", "NominReln", objTdll.FNReadResource(strSrNo + "_NominReln", strlang, "CAPTION"))    'vlblNominReln
            LVLBDepDt.Text = FnAsgnCaptn(xmlDoc, "Account Opening On", "DepDt", objTdll.FNReadResource(strSrNo + "_DepDt", strlang, "CAPTION"))    'vlblDepDt
            LVLBDepEffDt.Text = FnAsgnCaptn(xmlDoc, "Account Effective On", "DepEffDt", objTdll.FNReadResource(strSrNo + "_DepEffDt", strlang, "CAPTION"))    'vlblDepEffDt
            LVLBDepAmt.Text = FnAsgnCaptn(xmlDoc, "Deposit Amount", "DepAmt", objTdll.FNReadResource(strSrNo + "_DepAmt", strlang, "CAPTION"))    'vlblDepAmt
            LVLBPerdMnth.Text = FnAsgnCaptn(xmlDoc, "Install.Period in Months", "PerdMnth", objTdll.FNReadResource(strSrNo + "_PerdMnth", strlang, "CAPTION"))    'vlblPerdMnth
            LVLBMatAmt.Text = FnAsgnCaptn(xmlDoc, "Maturity Amount", "MatAmt", objTdll.FNReadResource(strSrNo + "_MatAmt", strlang, "CAPTION"))    'vlblMatAmt
            LVLBMatDt.Text = FnAsgnCaptn(xmlDoc, "Maturity Date", "MatDt", objTdll.FNReadResource(strSrNo + "_MatDt", strlang, "CAPTION"))    'vlblMatDt
            LADDNomAddrs.Text = FnAsgnCaptn(xmlDoc, "Nominee Address", "NomAddrs", objTdll.FNReadResource(strSrNo + "_NomAddrs", strlang, "CAPTION"))    'addrNomAddrs
            LVLBAltID.Text = FnAsgnCaptn(xmlDoc, "Alternate ID", "AltID", objTdll.FNReadResource(strSrNo + "_AltID", strlang, "CAPTION"))    'vlblAltID
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(strSrNo + "_Remarks", strlang, "CAPTION"))    'mulRemarks 
            LVLBDOB_CUS_tCusMst.Text = FnAsgnCaptn(xmlDoc, "DOB/Company Incorporation Date", "DOB_CUS_tCusMst", objTdll.FNReadResource(strSrNo + "_DOB_CUS_tCusMst", strlang, "CAPTION"))    'vlblDOB_CUS_tCusMst
            LVLBPanNo.Text = FnAsgnCaptn(xmlDoc, "PAN No.", "PanNo", objTdll.FNReadResource(strSrNo + "_PanNo", strlang, "CAPTION"))    'vlblPanNo
            LVLBAcctBrID.Text = FnAsgnCaptn(xmlDoc, "Customer Branch ID", "AcctBrID", objTdll.FNReadResource(strSrNo + "_AcctBrID", strlang, "CAPTION"))    'vlblBrID
            LCHKAcctLvlAddr.Text = FnAsgnCaptn(xmlDoc, "Account.Level Addr.", "AcctLvlAddr", objTdll.FNReadResource(strSrNo + "_AcctLvlAddr", strlang, "CAPTION"))    'chkAcctLvlAddr
            LVLBSplAcctType.Text = FnAsgnCaptn(xmlDoc, "Spl.Account Type", "SplAcctType", objTdll.FNReadResource(strSrNo + "_SplAcctType", strlang, "CAPTION"))    'vlblSplAcctType
            LVLBAcctCyID.Text = FnAsgnCaptn(xmlDoc, "Account currency", "AcctCyID", objTdll.FNReadResource(strSrNo + "_AcctCyID", strlang, "CAPTION"))    'vlblAcctCyID
            LVLBNoofAllowPersn.Text = FnAsgnCaptn(xmlDoc, "No.of P.A Holders", "NoofAllowPersn", objTdll.FNReadResource(strSrNo + "_NoofAllowPersn", strlang, "CAPTION"))    'vlblNoofAllowPersn                                                    
            LCBOIntDev.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation", "IntDev", objTdll.FNReadResource(strSrNo + "_IntDev", strlang, "CAPTION"))    'cboIntDev
            LVLBIntDevPerc.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation %", "IntDevPerc", objTdll.FNReadResource(strSrNo + "_IntDevPerc", strlang, "CAPTION"))    'vlblIntDevPerc
            LCKLChargeID.Text = FnAsgnCaptn(xmlDoc, "Charges", "ChargeID", objTdll.FNReadResource(strSrNo + "_ChargeID", strlang, "CAPTION"))    'cklChargeID
            LCBOPrdSplRateID.Text = FnAsgnCaptn(xmlDoc, "Special Rates", "PrdSplRateID", objTdll.FNReadResource(strSrNo + "_PrdSplRateID", strlang, "CAPTION"))    'cboPrdSplRateID
            LVLBTitle_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Title", "Title_DEP_tApplntNomneeDetl", objTdll.FNReadResource(strSrNo + "_Title_DEP_tApplntNomneeDetl", strlang, "CAPTION"))    'vlblTitle_DEP_tApplntNomneeDetl
            LVLBInitial_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Initial", "Initial_DEP_tApplntNomneeDetl", objTdll.FNReadResource(strSrNo + "_Initial_DEP_tApplntNomneeDetl", strlang, "CAPTION"))    'vlblInitial_DEP_tApplntNomneeDetl
            LVLBApplnLName.Text = FnAsgnCaptn(xmlDoc, "Nominee Name", "ApplnLName", objTdll.FNReadResource(strSrNo + "_ApplnLName", strlang, "CAPTION"))    'vlblApplnLName
            LVLBGuardBrID.Text = FnAsgnCaptn(xmlDoc, "Guardian Branch ID", "GuardBrID", objTdll.FNReadResource(strSrNo + "_GuardBrID", strlang, "CAPTION"))    'vlblGuardBrID
            LVLBGuardnReln.Text = FnAsgnCaptn(xmlDoc, "Relationship with Minor", "GuardnReln", objTdll.FNReadResource(strSrNo + "_GuardnReln", strlang, "CAPTION"))    'vlblGuardnReln
            LVLBMemLName.Text = FnAsgnCaptn(xmlDoc, "Guardian Last Name", "MemLName", objTdll.FNReadResource(strSrNo + "_MemLName", strlang, "CAPTION"))    'vlblMemLName
            LCHKIsMinor.Text = FnAsgnCaptn(xmlDoc, "IsMinor", "IsMinor", objTdll.FNReadResource(strSrNo + "_IsMinor", strlang, "CAPTION"))    'chkIsMinor
            LVLBGuardBr_ID.Text = FnAsgnCaptn(xmlDoc, "Nominee Guardian Branch", "GuardBr_ID", objTdll.FNReadResource(strSrNo + "_GuardBr_ID", strlang, "CAPTION"))    'vlblGuardBr_ID
            LVLBGuardID_DEP_tNominGuardnLnk.Text = FnAsgnCaptn(xmlDoc, "Nominee Guardian ID", "GuardID_DEP_tNominGuardnLnk", objTdll.FNReadResource(strSrNo + "_GuardID_DEP_tNominGuardnLnk", strlang, "CAPTION"))    'vlblGuardID_DEP_tNominGuardnLnk
            LVLBRelnID.Text = FnAsgnCaptn(xmlDoc, "Relationship with Nominee", "RelnID", objTdll.FNReadResource(strSrNo + "_RelnID", strlang, "CAPTION"))    'vlblRelnID
            LVLBGuardID_DEP_tAcctGuardLnk.Text = FnAsgnCaptn(xmlDoc, "Guardian Cust.ID", "GuardID_DEP_tAcctGuardLnk", objTdll.FNReadResource(strSrNo + "_GuardID_DEP_tAcctGuardLnk", strlang, "CAPTION"))    'vlblGuardID_DEP_tAcctGuardLnk
            LVLBNomin_BrID.Text = FnAsgnCaptn(xmlDoc, "Nominee Branch", "Nomin_BrID", objTdll.FNReadResource(strSrNo + "_Nomin_BrID", strlang, "CAPTION"))    'vlblNomin_BrID
            LBTNintparam.Text = FnAsgnCaptn(xmlDoc, "param", "intparam", objTdll.FNReadResource(strSrNo + "_intparam", strlang, "CAPTION"))    'BtnNintparam
            LVLBInstallAmt.Text = FnAsgnCaptn(xmlDoc, "Install. Amt.", "InstallAmt", objTdll.FNReadResource(strSrNo + "_InstallAmt", strlang, "CAPTION"))    'vlblInstallAmt
            LBTNRateofInt.Text = FnAsgnCaptn(xmlDoc, "rate of Interest", "RateofInt", objTdll.FNReadResource(strSrNo + "_RateofInt", strlang, "CAPTION"))    'BtnRateofInt
            LVLBDDCNo.Text = FnAsgnCaptn(xmlDoc, "DDC No.", "DDCNo", objTdll.FNReadResource(strSrNo + "_DDCNo", strlang, "CAPTION"))    'vlblDDCNo
            ' The section headings from here on pass the same text as both caption and key, so
            ' their resource names are the group names themselves, such as "M01_NomineeDetails".
            LTXTGN_MinorApplicantDetails.Text = FnAsgnCaptn(xmlDoc, "MinorApplicantDetails", "MinorApplicantDetails", objTdll.FNReadResource(strSrNo + "_MinorApplicantDetails", strlang, "CAPTION"))    'tXTGN_MinorApplicantDetails
            LTXTGN_NomineeDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeDetails", "NomineeDetails", objTdll.FNReadResource(strSrNo + "_NomineeDetails", strlang, "CAPTION"))    'tXTGN_NomineeDetails
            LTXTGN_NomineeGuardianDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeGuardianDetails", "NomineeGuardianDetails", objTdll.FNReadResource(strSrNo + "_NomineeGuardianDetails", strlang, "CAPTION"))    'tXTGN_NomineeGuardianDetails
            LTXTGN_DepositDetails.Text = FnAsgnCaptn(xmlDoc, "DepositDetails", "DepositDetails", objTdll.FNReadResource(strSrNo + "_DepositDetails", strlang, "CAPTION"))    'tXTGN_DepositDetails
            LTXTGN_SpecialrateInstructions.Text = FnAsgnCaptn(xmlDoc, "SpecialrateInstructions", "SpecialrateInstructions", objTdll.FNReadResource(strSrNo + "_SpecialrateInstructions", strlang, "CAPTION"))    'tXTGN_SpecialrateInstructions
            LTXTGN_InterestRateDetails.Text = FnAsgnCaptn(xmlDoc, "InterestRateDetails", "InterestRateDetails", objTdll.FNReadResource(strSrNo + "_InterestRateDetails", strlang, "CAPTION"))    'tXTGN_InterestRateDetails
            LTXTGN_MaturityDetails.Text = FnAsgnCaptn(xmlDoc, "MaturityDetails", "MaturityDetails", objTdll.FNReadResource(strSrNo + "_MaturityDetails", strlang, "CAPTION"))    'tXTGN_MaturityDetails
            LVLBAreaCd.Text = FnAsgnCaptn(xmlDoc, "AreaCode", "AreaCd", objTdll.FNReadResource(strSrNo + "_AreaCd", strlang, "CAPTION"))    'vLBLAreaCode
            '------ End 

        Catch
            ' Throw with no argument rethrows the original exception with its stack trace intact,
            ' so the caller sees which caption lookup failed.
            Throw
        End Try

    End Sub

#End Region

#Region "Function to Call From GHUToolbar"
    'This Function is Used to Define Actions when the User clicks Toolbar Buttons 

    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        '================================================================================================================================
        ' Procedure Name     : FnGHUToolBarAction 
        ' Creation Date      : C2Z|001| 
        ' Modification Date  : C2Z|001|
        ' Cells Touched      : None 
        ' Purpose            : This Function is Used to Define Actions when the User clicks Toolbar Buttons 
        ' Input              : Action(Represents the GHU Value passed) 
        '================================================================================================================================
        Try
            ' The four leading parts of the hidden value are read again on every call and reused
            ' in the redirect query strings. For example, a hidden value "M01|S07|Deposits>RD|RW"
            ' gives ACR=RW, MID=M01, SCR=S07, MPT=Deposits>RD.
            Dim strMnuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim strMnuPth As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim strAcsRts As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' Only "G", "H" and "U" are handled, compared after trimming and case-sensitively; any
            ' other toolbar value leaves the screen and session untouched. Unless blnFrmShowMsg is
            ' True, each branch first writes an audit row tagged GetDraft, History or
            ' GetUnauthorised, with today's date formatted by Global_asax.DateFormat. The function
            ' declares no return type and never assigns a result, so it returns Nothing.
            If ToolTxt.Value.Trim() = "G" Then
                'Call to insert audit trial 
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")

                ' A tag of "V" marks view mode. FnRtnColValue returns "" when the tag or the whole
                ' collection is missing, and that sends control to the in-place Else branch rather
                ' than to the redirect.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Records the requested action letter in session under the screen id followed
                    ' by "CALLED", for example "S07CALLED" = "G". HttpSessionState.Add overwrites
                    ' any entry already stored under that key.
                    Session.Add(strScrId & "CALLED", "G")
                    ' The tag is changed before AsgnEntColintoStorage runs, so the stored columns
                    ' already carry "G" rather than "V".
                    FnChangeColValues("evOprtnTag", "G")


                    '--- Store Entire Columns of the given Screen into Storage Collection 
                    AsgnEntColintoStorage()

                    '--- Assign Values from dataset to collection 

                    AsgnDsfldsintoSession()
                    ' Both redirects carry the same four values, and a child page also adds
                    ' CHILD=YES. Passing False as endResponse lets the request continue instead of
                    ' aborting the thread, so the rest of this method and the page lifecycle still
                    ' run.
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName + "?ACR=" + strAcsRts + "&MID=" + strMnuId + "&SCR=" + strScrId + "&MPT=" + strMnuPth + "&CHILD=YES", False)

                    Else

                        Response.Redirect(StrAddPageName + "?ACR=" + strAcsRts + "&MID=" + strMnuId + "&SCR=" + strScrId + "&MPT=" + strMnuPth, False)
                    End If


                Else
                    '--- Initialize evOprtnTag to G, That is, The Screen has to behave in Draft Mode 
                    FnChangeColValues("evOprtnTag", "G")

                    ' In this branch ProcGetDraftAction runs first, and only afterwards are the
                    ' columns and dataset fields copied into storage. The snapshot therefore
                    ' reflects the state after the draft action, not before it.
                    ProcGetDraftAction()

                    '--- Store Entire Columns of the given Screen into Storage Collection 
                    AsgnEntColintoStorage()

                    '--- Assign Values from dataset to collection 

                    AsgnDsfldsintoSession()


                End If


            ElseIf ToolTxt.Value.Trim() = "H" Then
                'Call to insert audit trial 
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                ' Same sequence as the draft branch, with "H" stored as both the session action
                ' letter and the new operation tag.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    '--- Store Entire Columns of the given Screen into Storage Collection 

                    AsgnEntColintoStorage()

                    '--- Assign Values from dataset to collection 

                    AsgnDsfldsintoSession()

                    ' The CHILD=YES flag is again the only difference between the two redirect
                    ' targets.
                    If IsChildPage Then

                        Response.Redirect(StrAddPageName + "?ACR=" + strAcsRts + "&MID=" + strMnuId + "&SCR=" + strScrId + "&MPT=" + strMnuPth + "&CHILD=YES", False)
                    Else

                        Response.Redirect(StrAddPageName + "?ACR=" + strAcsRts + "&MID=" + strMnuId + "&SCR=" + strScrId + "&MPT=" + strMnuPth, False)
                    End If

                Else
                    '--- Initialize evOprtnTag to H, That is, The Screen has to behave in History Mode 
                    FnChangeColValues("evOprtnTag", "H")
                    ' As in the draft branch, the history action runs before the columns and
                    ' dataset fields are copied into storage.
                    ProcGetHistoryAction()

                    '--- Store Entire Columns of the given Screen into Storage Collection 
                    AsgnEntColintoStorage()

                    '--- Assign Values from dataset to collection 

                    AsgnDsfldsintoSession()


                End If

            ElseIf ToolTxt.Value.Trim() = "U" Then
                'Call to insert audit trial 
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                ' Same sequence again, with "U" as the action letter and operation tag.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")

                    '--- Store Entire Columns of the given Screen into Storage Collection 
                    AsgnEntColintoStorage()

                    '--- Assign Values from dataset to collection 

                    AsgnDsfldsintoSession()

                    If IsChildPage Then
                        Response.Redirect(StrAddPageName + "?ACR=" + strAcsRts + "&MID=" + strMnuId + "&SCR=" + strScrId + "&MPT=" + strMnuPth + "&CHILD=YES", False)
                    Else

                        Response.Redirect(StrAddPageName + "?ACR=" + strAcsRts + "&MID=" + strMnuId + "&SCR=" + strScrId + "&MPT=" + strMnuPth, False)
                    End If
                Else
                    '--- Initialize evOprtnTag to U, That is, The Screen has to behave in Unauthorised Mode 
                    FnChangeColValues("evOprtnTag", "U")

                    ' The unauthorised-records action runs before the storage copies, matching the
                    ' other two Else branches.
                    ProcGetUnauthorised()

                    '--- Store Entire Columns of the given Screen into Storage Collection 
                    AsgnEntColintoStorage()

                    '--- Assign Values from dataset to collection 

                    AsgnDsfldsintoSession()

                End If

            End If

        Catch
            ' Rethrows unchanged, so audit or session writes that already happened in this call
            ' are not rolled back.
            Throw
        End Try
    End Function


#End Region

#Region "GetIt Function"
    ''' <summary>
    ''' Resolves the text posted in the txtGetIt form field to a target screen through
    ''' objUIFunctions.FnGetItCommon. The lookup uses this screen's id (position 2 of the hidden
    ''' value) and the user id and job role from session. The function has no declared return type
    ''' and returns Nothing on every path.
    ''' </summary>
    Private Function FnGetIt()
        '********************************************************************************
        '*Procedure Name           : FnGetIt
        '*Purpose                  : Function to Call the UI 
        '********************************************************************************


        Try
            'Object Declarations 
            Dim strGetItTxt As String
            Dim HasValues As Collection
            ' The posted value is upper-cased before the lookup, so "rd01" and "RD01" are passed
            ' the same way.
            strGetItTxt = Request.Form("txtGetIt").ToUpper
            HasValues = New Collection
            HasValues = objUIFunctions.FnGetItCommon(strGetItTxt, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))

            ' A Nothing result means no screen was resolved. Focus goes back to the GetIt box, and
            ' nothing in session or in the hidden value changes.
            If IsNothing(HasValues) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            ' This flag is set for any non-Nothing result, even when the HasValues entry checked
            ' next is not -1.
            Session.Item("BtnTriggered") = "btnGetIt"

            ' -1 is the numeric value of True in Visual Basic, so this branch runs when the lookup
            ' reports a match. All entries of the returned collection are read by string key.
            If HasValues("HasValues") = -1 Then
                ' The current hidden value is saved here and written back at the end of the
                ' branch, so this page still renders with its own menu, screen, path and rights
                ' after the redirect or script registration.
                Dim SrcQryStr As String = Me.HdnPageQryStrVal.Value
                ' Builds the target screen's value in the same
                ' MnuId|ScreenId|MenuPath|AccessRights layout that FnRetPageHdnVal positions 1 to
                ' 4 read.
                Me.HdnPageQryStrVal.Value = HasValues("MnuId") + "|"
                Me.HdnPageQryStrVal.Value += HasValues("ScreenId") + "|"
                Me.HdnPageQryStrVal.Value += HasValues("MenuPath") + "|"
                Me.HdnPageQryStrVal.Value += HasValues("AccessRights")
                ' Builds the target's session entry from four parts joined by strSeperator:
                ' acronym, screen type, mode and key fields. For example, "S09CALLED" becomes
                ' acronym + strSeperator + type + strSeperator + mode + strSeperator + key fields.
                Session.Item(HasValues("ScreenId") & "CALLED") = HasValues("ScrAcronym") + strSeperator
                Session.Item(HasValues("ScreenId") & "CALLED") += HasValues("ScrType") + strSeperator
                Session.Item(HasValues("ScreenId") & "CALLED") += HasValues("Mode") + strSeperator
                Session.Item(HasValues("ScreenId") & "CALLED") += HasValues("KeyFields")

                ' The mode is also stored on its own under the target screen id followed by
                ' "PrntTlBarAXN".
                Session.Item(HasValues("ScreenId") & "PrntTlBarAXN") = HasValues("Mode")

                ' A popup is possible only when SplitLength is above 1 and the type is EV or N.
                ' Any other type, or a SplitLength of 1 or less, redirects the browser to
                ' PageType.
                If HasValues("SplitLength") > 1 Then
                    Select Case UCase(HasValues("ScrType"))
                        Case "EV"
                            ' Only the EV case also records evScrType in session.
                            Session.Item("evScrType") = "EV"
                            ' PageType is emitted as startup script text under the key
                            ' "OpenNewWindow". The page registers one script per key per request,
                            ' so a second registration with the same key would be ignored.
                            RegisterStartupScript("OpenNewWindow", HasValues("PageType"))

                        Case "N"
                            RegisterStartupScript("OpenNewWindow", HasValues("PageType"))

                        Case Else
                            ' endResponse is False, so execution continues and still reaches the
                            ' restore of the hidden value below.
                            Response.Redirect(HasValues("PageType"), False)
                    End Select
                Else
                    Response.Redirect(HasValues("PageType"), False)
                End If

                ' Restores this page's own hidden value after the target's values have been handed
                ' off to session, the redirect or the script.
                Me.HdnPageQryStrVal.Value = SrcQryStr
            End If

        Catch
            ' Any failure in the lookup or in the session writes surfaces to the caller unchanged.
            Throw
        End Try
    End Function

#End Region

#Region "Function to Change the Value of the Specified Column in Collection"

    ''' <summary>
    ''' Updates the INNERTEXT of every ColnEntVar entry whose NAME equals ItemName. The loop does
    ''' not stop at the first match, so duplicate names are all changed. With Append set, the new
    ''' text follows the old: "V" appended with "G" gives "VG". When no entry matches, nothing
    ''' changes, and the function returns Nothing.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        '================================================================================================================================
        ' Procedure Name     : FnChangeColValues 
        ' Creation Date      : C2Z|001| 
        ' Modification Date  : C2Z|001|
        ' Cells Touched      : None 
        ' Purpose            : This Function is Used to Change the Value of the Specified Column in Collection 
        ' Input              : ItemName(Represents the Name of the Column whose Value is to be Changed), 
        '                      ItemValue(Represents the New Value to be Stored for the Specified Column) 
        '================================================================================================================================
        Dim i As Integer
        Dim ColValues As Object
        Try
            ' Unlike FnRtnColValue, this loop has no Nothing check, so ColnEntVar must already be
            ' filled. Calling UBound on Nothing raises an exception, which is then rethrown.
            For i = 0 To UBound(ColnEntVar)
                If ColnEntVar(i)("NAME") = ItemName Then
                    ' The old value is kept before removal so the Append case can still build on
                    ' it.
                    ColValues = ColnEntVar(i)("INNERTEXT")

                    ' A Visual Basic Collection cannot replace an item in place, and Add with an
                    ' existing key throws, so INNERTEXT is removed and then re-added. The re-added
                    ' item moves to the end of the entry, which only matters to index-based
                    ' access.
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append = True Then
                        ' ColValues is an Object holding the old text; when it holds a string, +
                        ' concatenates it with ItemValue.
                        ColnEntVar(i).Add(ColValues + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function


    ' This function is used to retrieve a value from the Column Collection 

    Public Function FnRtnColValue(ByVal ItemName As String) As String
        '================================================================================================================================
        ' Procedure Name     : FnRtnColValue 
        ' Creation Date      : C2Z|001| 
        ' Modification Date  : C2Z|001|
        ' Cells Touched      : None 
        ' Purpose            : This function is used to retrieve a value from the Column Collection  
        ' Input              : ItemName(Represents the Name of the Column whose Value has to be retrieved) 
        ' Output             : Returns the value of the specified Column Name from the Collection 
        '================================================================================================================================
        'Object Declaration 

        Dim i As Integer
        Try
            ' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when
            ' there is no match or ColnEntVar is Nothing, so callers cannot tell a missing column
            ' from an empty one.
            Dim ItemValue As String = ""
            If Not ColnEntVar Is Nothing Then
                For i = 0 To UBound(ColnEntVar)
                    If ColnEntVar(i)("NAME") = ItemName Then
                        ItemValue = ColnEntVar(i)("INNERTEXT")
                        ' Stops at the first match, whereas FnChangeColValues updates every match;
                        ' with duplicate names, this returns only the earliest entry's value.
                        Exit For
                    End If
                Next
            End If
            Return ItemValue
        Catch
            Throw
        End Try

    End Function

#End Region

End Class
