' Sets the caption text of each labelled field and heading on a savings bank account page, using a
' caption XML document and a language resource store. ProcAsgnValToCaptn reads a page prefix once
' from a hidden field. For each label it then passes FnAsgnCaptn the XML document, an English
' caption text, the field key, and a resource read under the prefix joined to that key. Whatever
' FnAsgnCaptn returns becomes the label's Text. The caller supplies the XML document, and objTdll
' and strlang must already be set, since every line uses them.
Imports System.Xml
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.Security
Imports System.Math
Imports System.Web
Imports System.Drawing.Color
Imports TTDCOMMON

Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page

#Region "Procedures"

#Region "ProcAsgnValToCaptn"

    ''' <summary>
    ''' The document is not reassigned in this procedure; each caption call receives it unchanged as
    ''' its first argument.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        ' The labels are set one after another with no guard for each one. If any lookup fails,
        ' labels earlier in the list keep their new text and later ones keep what they had, and
        ' the exception goes on to the caller.
        Try
            Dim strFN As String
            ' strFN is computed once from the hidden field HdnPageQryStrVal and reused as the
            ' prefix of every resource name below, so all captions on the page are read under the
            ' same prefix.
            strFN = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' Every line follows the same pattern. The second argument is the English caption text
            ' and the third is the field key. The resource name is strFN, an underscore, then that
            ' same key, read for language strlang with category CAPTION. For example, with strFN
            ' holding ABC, the page title is read under ABC_PGCaption. When adding a field, keep
            ' the key identical in both places.
            LTXTPGCaption.Text = (FnAsgnCaptn(xmlDoc, "Savings bank", "PGCaption", objTdll.FNReadResource(strFN & "_" & "PGCaption", strlang, "CAPTION")))
            ' Control names join a prefix to the field key, e.g. LTXTBrID for key BrID. The key,
            ' not the control name, is what both lookups use.
            LTXTBrID.Text = (FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strFN & "_" & "BrID", strlang, "CAPTION")))
            LCBOAccType.Text = (FnAsgnCaptn(xmlDoc, "Mode of operation", "AccType", objTdll.FNReadResource(strFN & "_" & "AccType", strlang, "CAPTION")))
            LLBLPrdID.Text = (FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(strFN & "_" & "PrdID", strlang, "CAPTION")))
            LVLBCusID.Text = (FnAsgnCaptn(xmlDoc, "Customer/Folio NO", "CusID", objTdll.FNReadResource(strFN & "_" & "CusID", strlang, "CAPTION")))
            LVLBAcctCyID.Text = (FnAsgnCaptn(xmlDoc, "Account Currency", "AcctCyID", objTdll.FNReadResource(strFN & "_" & "AcctCyID", strlang, "CAPTION")))
            LTXTAcctID.Text = (FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strFN & "_" & "AcctID", strlang, "CAPTION")))
            LVLBApplntLName.Text = (FnAsgnCaptn(xmlDoc, "Name", "ApplntLName", objTdll.FNReadResource(strFN & "_" & "ApplntLName", strlang, "CAPTION")))
            LVLBDepDt.Text = (FnAsgnCaptn(xmlDoc, "Account Opening on", "DepDt", objTdll.FNReadResource(strFN & "_" & "DepDt", strlang, "CAPTION")))
            LVLBNominID.Text = (FnAsgnCaptn(xmlDoc, "Nominee ID", "NominID", objTdll.FNReadResource(strFN & "_" & "NominID", strlang, "CAPTION")))
            ' Fields from several tables share base names, so suffixes such as
            ' _DEP_tApplntNomneeDetl keep the keys distinct. DOB here and DOB_CUS_tCusMst further
            ' down are read under different keys.
            LVLBDOB_DEP_tApplntNomneeDetl.Text = (FnAsgnCaptn(xmlDoc, "Nominee DOB", "DOB_DEP_tApplntNomneeDetl", objTdll.FNReadResource(strFN & "_" & "DOB_DEP_tApplntNomneeDetl", strlang, "CAPTION")))
            LCBOAcctStatmnt.Text = (FnAsgnCaptn(xmlDoc, "Account Statement", "AcctStatmnt", objTdll.FNReadResource(strFN & "_" & "AcctStatmnt", strlang, "CAPTION")))
            LCBODeliveryMode.Text = (FnAsgnCaptn(xmlDoc, "Delivery Mode", "DeliveryMode", objTdll.FNReadResource(strFN & "_" & "DeliveryMode", strlang, "CAPTION")))
            LADDApplnAddr.Text = (FnAsgnCaptn(xmlDoc, "Address", "ApplnAddr", objTdll.FNReadResource(strFN & "_" & "ApplnAddr", strlang, "CAPTION")))
            LVLBNominReln.Text = (FnAsgnCaptn(xmlDoc, "Relationship", "NominReln", objTdll.FNReadResource(strFN & "_" & "NominReln", strlang, "CAPTION")))
            LIMGAppSign.Text = (FnAsgnCaptn(xmlDoc, "Signature", "AppSign", objTdll.FNReadResource(strFN & "_" & "AppSign", strlang, "CAPTION")))
            LADDNomAddrs.Text = (FnAsgnCaptn(xmlDoc, "Nominee Address", "NomAddrs", objTdll.FNReadResource(strFN & "_" & "NomAddrs", strlang, "CAPTION")))
            ' The English text has a trailing space but the key Remarks does not, so the resource
            ' name is built without the space.
            LMULRemarks.Text = (FnAsgnCaptn(xmlDoc, "Remarks ", "Remarks", objTdll.FNReadResource(strFN & "_" & "Remarks", strlang, "CAPTION")))
            LVLBAltID.Text = (FnAsgnCaptn(xmlDoc, "Alternate ID", "AltID", objTdll.FNReadResource(strFN & "_" & "AltID", strlang, "CAPTION")))
            LCBOIntDev.Text = (FnAsgnCaptn(xmlDoc, "Interest Deviation", "IntDev", objTdll.FNReadResource(strFN & "_" & "IntDev", strlang, "CAPTION")))
            LVLBIntDevPerc.Text = (FnAsgnCaptn(xmlDoc, "Interest Deviation%", "IntDevPerc", objTdll.FNReadResource(strFN & "_" & "IntDevPerc", strlang, "CAPTION")))
            LVLBNoofAllowPersn.Text = (FnAsgnCaptn(xmlDoc, "No. of P.A Holders", "NoofAllowPersn", objTdll.FNReadResource(strFN & "_" & "NoofAllowPersn", strlang, "CAPTION")))
            LCBOPrdSplRateID.Text = (FnAsgnCaptn(xmlDoc, "Special Rates", "PrdSplRateID", objTdll.FNReadResource(strFN & "_" & "PrdSplRateID", strlang, "CAPTION")))
            LCBOSplAcctType.Text = (FnAsgnCaptn(xmlDoc, "Spl.Account Type", "SplAcctType", objTdll.FNReadResource(strFN & "_" & "SplAcctType", strlang, "CAPTION")))
            LVLBAcctBrID.Text = (FnAsgnCaptn(xmlDoc, "Customer Branch ID", "AcctBrID", objTdll.FNReadResource(strFN & "_" & "AcctBrID", strlang, "CAPTION")))
            LCKLChargeID.Text = (FnAsgnCaptn(xmlDoc, "Charges", "ChargeID", objTdll.FNReadResource(strFN & "_" & "ChargeID", strlang, "CAPTION")))
            LVLBTitle_DEP_tApplntNomneeDetl.Text = (FnAsgnCaptn(xmlDoc, "Title", "Title_DEP_tApplntNomneeDetl", objTdll.FNReadResource(strFN & "_" & "Title_DEP_tApplntNomneeDetl", strlang, "CAPTION")))
            LVLBInitial_DEP_tApplntNomneeDetl.Text = (FnAsgnCaptn(xmlDoc, "Initial", "Initial_DEP_tApplntNomneeDetl", objTdll.FNReadResource(strFN & "_" & "Initial_DEP_tApplntNomneeDetl", strlang, "CAPTION")))
            LVLBApplnLName.Text = (FnAsgnCaptn(xmlDoc, "Nominee Name", "ApplnLName", objTdll.FNReadResource(strFN & "_" & "ApplnLName", strlang, "CAPTION")))
            LCHKAcctLvlAddr.Text = (FnAsgnCaptn(xmlDoc, "Account Level Addr.", "AcctLvlAddr", objTdll.FNReadResource(strFN & "_" & "AcctLvlAddr", strlang, "CAPTION")))
            LVLBDOB_CUS_tCusMst.Text = (FnAsgnCaptn(xmlDoc, "DOB/Company Incorporation Date", "DOB_CUS_tCusMst", objTdll.FNReadResource(strFN & "_" & "DOB_CUS_tCusMst", strlang, "CAPTION")))
            LVLBPanNo.Text = (FnAsgnCaptn(xmlDoc, "PAN No.", "PanNo", objTdll.FNReadResource(strFN & "_" & "PanNo", strlang, "CAPTION")))
            LVLBNomin_BrID.Text = (FnAsgnCaptn(xmlDoc, "Nominee  Branch", "Nomin_BrID", objTdll.FNReadResource(strFN & "_" & "Nomin_BrID", strlang, "CAPTION")))
            LCHKIsMinor.Text = (FnAsgnCaptn(xmlDoc, "Is Nominee Minor", "IsMinor", objTdll.FNReadResource(strFN & "_" & "IsMinor", strlang, "CAPTION")))
            ' GuardBr_ID here and GuardBrID further down differ only by an underscore, yet they
            ' are separate keys feeding separate labels. A rename must not merge them.
            LVLBGuardBr_ID.Text = (FnAsgnCaptn(xmlDoc, "Nominee Guardian Branch", "GuardBr_ID", objTdll.FNReadResource(strFN & "_" & "GuardBr_ID", strlang, "CAPTION")))
            LVLBGuardID_DEP_tNominGuardnLnk.Text = (FnAsgnCaptn(xmlDoc, "Nominee Guardian ID", "GuardID_DEP_tNominGuardnLnk", objTdll.FNReadResource(strFN & "_" & "GuardID_DEP_tNominGuardnLnk", strlang, "CAPTION")))
            LVLBRelnID.Text = (FnAsgnCaptn(xmlDoc, "Relationship with Nominee", "RelnID", objTdll.FNReadResource(strFN & "_" & "RelnID", strlang, "CAPTION")))
            LVLBMemLName.Text = (FnAsgnCaptn(xmlDoc, "Guardian Name", "MemLName", objTdll.FNReadResource(strFN & "_" & "MemLName", strlang, "CAPTION")))
            LVLBGuardBrID.Text = (FnAsgnCaptn(xmlDoc, "Guardian Branch", "GuardBrID", objTdll.FNReadResource(strFN & "_" & "GuardBrID", strlang, "CAPTION")))
            ' GuardID_DEP_tAcctGuardLnk and the earlier GuardID_DEP_tNominGuardnLnk likewise share
            ' a base name and stay distinct only through their suffixes.
            LVLBGuardID_DEP_tAcctGuardLnk.Text = (FnAsgnCaptn(xmlDoc, "Guardian Cust. ID", "GuardID_DEP_tAcctGuardLnk", objTdll.FNReadResource(strFN & "_" & "GuardID_DEP_tAcctGuardLnk", strlang, "CAPTION")))
            LVLBGuardnReln.Text = (FnAsgnCaptn(xmlDoc, "Relationship with Minor", "GuardnReln", objTdll.FNReadResource(strFN & "_" & "GuardnReln", strlang, "CAPTION")))
            ' The two LBTN labels get their text the same way as the field labels. The lowercase
            ' English text is passed exactly as written.
            LBTNintparam.Text = (FnAsgnCaptn(xmlDoc, "interest parameters", "intparam", objTdll.FNReadResource(strFN & "_" & "intparam", strlang, "CAPTION")))
            LBTNRateofInt.Text = (FnAsgnCaptn(xmlDoc, "Rate of Interest", "RateofInt", objTdll.FNReadResource(strFN & "_" & "RateofInt", strlang, "CAPTION")))
            LVLBDDCNo.Text = (FnAsgnCaptn(xmlDoc, "DDC No", "DDCNo", objTdll.FNReadResource(strFN & "_" & "DDCNo", strlang, "CAPTION")))
            LCBOSettlemntPur.Text = (FnAsgnCaptn(xmlDoc, "Settlement Purpose", "SettlemntPur", objTdll.FNReadResource(strFN & "_" & "SettlemntPur", strlang, "CAPTION")))
            ' AreaCd is passed as both the English text and the key.
            LVLBAreaCd.Text = (FnAsgnCaptn(xmlDoc, "AreaCd", "AreaCd", objTdll.FNReadResource(strFN & "_" & "AreaCd", strlang, "CAPTION")))
            LCHKMinBalnWaiver.Text = (FnAsgnCaptn(xmlDoc, "Minimum Balance Waiver", "MinBalnWaiver", objTdll.FNReadResource(strFN & "_" & "MinBalnWaiver", strlang, "CAPTION")))
            ' For this and the remaining LTXTGN_ labels, the English text and the key are the same
            ' string. Each control name is LTXTGN_ followed by that key.
            LTXTGN_MinorApplicantDetails.Text = (FnAsgnCaptn(xmlDoc, "MinorApplicantDetails", "MinorApplicantDetails", objTdll.FNReadResource(strFN & "_" & "MinorApplicantDetails", strlang, "CAPTION")))
            LTXTGN_NomineeDetails.Text = (FnAsgnCaptn(xmlDoc, "NomineeDetails", "NomineeDetails", objTdll.FNReadResource(strFN & "_" & "NomineeDetails", strlang, "CAPTION")))
            LTXTGN_NomineeGuardianDetails.Text = (FnAsgnCaptn(xmlDoc, "NomineeGuardianDetails", "NomineeGuardianDetails", objTdll.FNReadResource(strFN & "_" & "NomineeGuardianDetails", strlang, "CAPTION")))
            LTXTGN_DepositDetails.Text = (FnAsgnCaptn(xmlDoc, "DepositDetails", "DepositDetails", objTdll.FNReadResource(strFN & "_" & "DepositDetails", strlang, "CAPTION")))
            LTXTGN_SpecialRateInstructions.Text = (FnAsgnCaptn(xmlDoc, "SpecialRateInstructions", "SpecialRateInstructions", objTdll.FNReadResource(strFN & "_" & "SpecialRateInstructions", strlang, "CAPTION")))
            ' This is the last assignment; nothing later in the procedure reads the captions, and
            ' the Sub returns no value.
            LTXTGN_InterestrateDetails.Text = (FnAsgnCaptn(xmlDoc, "InterestrateDetails", "InterestrateDetails", objTdll.FNReadResource(strFN & "_" & "InterestrateDetails", strlang, "CAPTION")))
        Catch
            ' A bare Throw rethrows the caught exception with its original stack trace, so this
            ' handler only passes failures up to the caller unchanged.
            Throw
        End Try
    End Sub

#End Region

#End Region

End Class
