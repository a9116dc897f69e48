Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

    '''<summary>
    '''TTFTXTBrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTFTXTBrID As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TXTAcctID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTAcctID As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTBrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTBrID As Global.TTtext.FRW.TTtext

    '''<summary>
    '''VADDNomAddrs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VADDNomAddrs As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VCBOAccType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VCBOAccType As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VGRDNominDtls control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VGRDNominDtls As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VLBAcctBrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBAcctBrID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBAcctCyID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBAcctCyID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBAltID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBAltID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBApplnLName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBApplnLName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBApplntLName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBApplntLName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBCusID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBCusID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBDepAmt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBDepAmt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBDepDt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBDepDt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBDepEffDt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBDepEffDt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBDOB_CUS_tCusMst control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBDOB_CUS_tCusMst As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBDOB_DEP_tApplntNomneeDetl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBDOB_DEP_tApplntNomneeDetl As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBGuardBr_ID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBGuardBr_ID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBGuardBrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBGuardBrID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBGuardID_DEP_tAcctGuardLnk control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBGuardID_DEP_tAcctGuardLnk As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBGuardID_DEP_tNominGuardnLnk control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBGuardID_DEP_tNominGuardnLnk As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBGuardnReln control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBGuardnReln As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBInitial_DEP_tApplntNomneeDetl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBInitial_DEP_tApplntNomneeDetl As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBIntDevPerc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBIntDevPerc As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBLPrdID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBLPrdID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VLBMatAmt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBMatAmt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBMatDt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBMatDt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBMemLName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBMemLName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBNomin_BrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBNomin_BrID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBNominID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBNominID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBNominReln control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBNominReln As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBNoofAllowPersn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBNoofAllowPersn As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBPanNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBPanNo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBPerdDays control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBPerdDays As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBPerdMnth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBPerdMnth As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBRelnID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBRelnID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VLBTitle_DEP_tApplntNomneeDetl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VLBTitle_DEP_tApplntNomneeDetl As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VTXTAcctID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTXTAcctID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTXTBrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTXTBrID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBAcctBrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBAcctBrID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBAcctCyID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBAcctCyID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBApplnLName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBApplnLName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBApplntLName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBApplntLName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBCusID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBCusID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBDepAmt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBDepAmt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBDepDt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBDepDt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBDepEffDt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBDepEffDt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBDOB_DEP_tApplntNomneeDetl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBDOB_DEP_tApplntNomneeDetl As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBGuardBr_ID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBGuardBr_ID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBGuardBrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBGuardBrID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBGuardID_DEP_tAcctGuardLnk control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBGuardID_DEP_tAcctGuardLnk As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBGuardID_DEP_tNominGuardnLnk control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBGuardID_DEP_tNominGuardnLnk As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBGuardnReln control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBGuardnReln As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBMatAmt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBMatAmt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBMatDt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBMatDt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBNomin_BrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBNomin_BrID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBNominID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBNominID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBNominReln control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBNominReln As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBPerdDays control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBPerdDays As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBPerdMnth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBPerdMnth As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VVLBRelnID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VVLBRelnID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTPGCaption control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_MinorApplicantDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTGN_MinorApplicantDetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_NomineeDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTGN_NomineeDetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_NomineeGuardianDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTGN_NomineeGuardianDetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_Depositdetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTGN_Depositdetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_Specialrateinstructions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTGN_Specialrateinstructions As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_Interestratedetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTGN_Interestratedetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_MaturityDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTGN_MaturityDetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnHidden control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''divDet control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divKeyF control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''LTTDDOB_DEP_tApplntNomneeDetl_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDDOB_DEP_tApplntNomneeDetl_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDDOB_DEP_tApplntNomneeDetl_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDDOB_DEP_tApplntNomneeDetl_TEXT As Global.System.Web.UI.WebControls.Label
End Class
