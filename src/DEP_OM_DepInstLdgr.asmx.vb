Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Services.WebService
Imports System.Data.SqlClient
Imports System
Imports System.Data

''' <summary>
''' Exposes session-enabled web methods that a browser page calls to drive five screens, chosen by
''' evScrId, through one shared OM_DepInstLdgr object. Each data method unpacks the posted XML into
''' the entity collection ColnEntVar and the dataset dsFlds. It picks a screen helper to supply
''' schema and caption XML, stamps date and operation tag through FnChangeColValues, forwards the
''' repacked XML to the shared object, and unpacks its reply, where status "-1" means success. ASMX
''' builds a new instance per request, so state that must last between calls lives in Session under
''' screen-id keys such as "DS130EntColl" and "DS130Dsflds". Exceptions are published and returned
''' to the caller as a CatchMsg element.
''' </summary>
<System.Web.Services.WebService(Namespace:="http://tempuri.org/WELNONO/OM_DepInstLdgr")> _
Public Class OM_DepInstLdgr
    Inherits System.Web.Services.WebService

#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call

    End Sub

    'Required by the Web Services Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Disposes the designer container only on explicit disposal, then always lets the base class
    ''' clean up.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region
    ''' <summary>
    ''' Entity variables held as an array of Collections, each keyed by NAME and INNERTEXT; each web
    ''' method refills it from the posted XML and FnChangeColValues edits it in place.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    ''' <summary>
    ''' Object that does the screen work; its ScrXmlSchema and ScrXmlCaption are set from the screen
    ''' helper before every forwarded call.
    ''' </summary>
    Dim ObjOM As New OM_DEPOSITS.DEPOSITS_OM.OM_DepInstLdgr
    Dim objBnkSysGen As New WELNONO.WELNONOGEN.clsWELNONOGEN
    ''' <summary>
    ''' Screen dataset; several methods read row 0 of DEP_tInstLdgrHdr and TBLCONTROL, so the XML
    ''' must carry both tables with at least one row.
    ''' </summary>
    Dim dsFlds As New DataSet
    Dim objXMLMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    ''' <summary>
    ''' Untyped message accumulator that starts as an empty ERRMSG element; FuncAppendMessage
    ''' returns the grown text, and it is serialised into every reply.
    ''' </summary>
    Dim strerrmsg = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Reply of the forwarded calls: element 0 is the status, element 1 the XML unpacked back into
    ''' ColnEntVar and dsFlds.
    ''' </summary>
    Dim strXmlmsg() As String
    ''' <summary>
    ''' Schema from the helper's FnInitDataset, used when unpacking the reply, whereas the request
    ''' itself is unpacked with an empty schema.
    ''' </summary>
    Dim StrDetXmlSchema As String


    ''' <summary>
    ''' Returns the common lookup's value unchanged; the OutCollection it fills is flattened into
    ''' Session for later calls.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnGetItForAJAX(ByVal strGetItVal As String, ByVal ScreenID As String, ByVal evUsrId As String, ByVal evJobRole As String) As String
        Try
            Dim objclsWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
            Dim ItsValue As String
            Dim OutCollection As New Collection
            Dim Delimiter As String = ","
            ItsValue = objclsWELNONO.FnGetItCommonForAJAX(strGetItVal, ScreenID, evUsrId, evJobRole, OutCollection, Delimiter)
            ' OutCollection is created above, so this check only matters if the lookup replaces it
            ' with Nothing.
            If Not IsNothing(OutCollection) Then
                ' Builds ScrAcronym,ScrType,Mode,KeyFields under ScreenId & "CALLED", e.g.
                ' ScreenId "DS401" gives key "DS401CALLED"; the first line assigns, so an older
                ' value is replaced, and KeyFields gets no trailing delimiter.
                Session.Item(OutCollection.Item("ScreenId") & "CALLED") = OutCollection.Item("ScrAcronym") + Delimiter
                Session.Item(OutCollection.Item("ScreenId") & "CALLED") += OutCollection.Item("ScrType") + Delimiter
                Session.Item(OutCollection.Item("ScreenId") & "CALLED") += OutCollection.Item("Mode") + Delimiter
                Session.Item(OutCollection.Item("ScreenId") & "CALLED") += OutCollection.Item("KeyFields")
            End If
            Return ItsValue
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function

    <WebMethod(EnableSession:=True)> Public Function FnBtnCloseForAJAX(ByVal evScrId As String, ByVal StrMnuId As String, ByVal evUsrId As String, ByVal evJobRole As String)
        Try
            Dim dsMenu As New DataSet
            Dim objOMMP As New WELNONO.OM_MainPage
            Dim strMenu As String
            ' The first argument joins screen id, user id and time of day, so it differs between
            ' calls; the menu dataset is returned as its XML text.
            dsMenu = objOMMP.FnGetTopMenuDetl(evScrId & evUsrId & Now.TimeOfDay.ToString, StrMnuId, evUsrId, evJobRole)
            strMenu = dsMenu.GetXml()
            Return strMenu
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function

    <WebMethod(EnableSession:=True)> Public Function FnBtnUpForAJAX(ByVal evScrId As String, ByVal StrMnuId As String, ByVal evUsrId As String, ByVal evJobRole As String) As String
        Try
            Dim dsMenu As New DataSet
            Dim objOMMP As New WELNONO.OM_MainPage
            Dim strMenu As String
            dsMenu = objOMMP.FnGetUpMenuDetl(evScrId & evUsrId & Now.TimeOfDay.ToString, StrMnuId, evUsrId, evJobRole)
            ' Set only after the menu lookup returns, since an exception jumps past it to the
            ' catch.
            Session.Item("BtnTriggered") = "BtnParent"
            strMenu = dsMenu.GetXml()
            Return strMenu
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function



    ''' <summary>
    ''' Forwards a control event to the shared object and, on success, caches the resulting
    ''' collection and dataset in Session so later save, delete and fetch calls can reuse them.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnCallFrmUIEvent(ByVal XMLString As String, ByVal ctrlname As String, ByVal eventname As String, ByVal AllowOverride As Boolean) As String
        Try
            Dim strXML As String
            Dim strScrId As String
            Dim OMObj As Object
            Dim strOprn As String
            ' The posted screen id decides which helper supplies schema and caption.
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            strScrId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            ' Only these five ids map to a helper; any other id leaves OMObj Nothing, so the
            ' late-bound FnInitDataset call throws and the catch returns a CatchMsg.
            If strScrId = "DS130" Then
                Dim DepOpening_OM As New UL_DEPACOpening_Add
                OMObj = DepOpening_OM
            ElseIf strScrId = "DS160" Then
                Dim DepClosure_OM As New UL_DepClosure_Add
                OMObj = DepClosure_OM
            ElseIf strScrId = "DS401" Then
                Dim DepCollection_OM As New UL_DepCollection_Add
                OMObj = DepCollection_OM
            ElseIf strScrId = "DS410" Then
                Dim DepPayment_OM As New UL_DepPayment_Add
                OMObj = DepPayment_OM
            ElseIf strScrId = "DS470" Then
                Dim DepPreClose_OM As New UL_DepPreClosure_Add
                OMObj = DepPreClose_OM
            End If
            StrDetXmlSchema = OMObj.FnInitDataset()
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = OMObj.FnXMLforCaption()
            strOprn = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            ' Date-time is the formatted date, two spaces, then the time of day; the tag is re-set
            ' to its own value without append before the collection is repacked.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            FnChangeColValues("evOprtnTag", strOprn, False)
            strXmlmsg = ObjOM.FnCallFrmUIEvent(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), ctrlname, eventname, AllowOverride)
            ' The reply overwrites ColnEntVar and dsFlds, so every step below sees the returned
            ' values, not the posted ones.
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)

            ' Image values come from row 0 of the returned header and control tables; they are set
            ' whatever the status, and a reply missing either table throws into the catch.
            Session.Item("Img_Purpose") = "A"
            Session.Item("Img_BrID") = dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0).Item("BrID")
            Session.Item("Img_PrdID") = dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0).Item("PrdID")
            Session.Item("Img_AcctID") = dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0).Item("AcctID")
            Session.Item("Img_CusID") = dsFlds.Tables("TBLCONTROL").Rows(0).Item("CusID")


            ' The reply is serialised first; only status "-1" caches the objects, and either
            ' branch leaves each key holding the current object.
            strXML = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            If strXmlmsg(0) = "-1" Then
                If Session.Item(strScrId & "EntColl") Is Nothing Then
                    Session.Add(strScrId & "EntColl", ColnEntVar)
                Else
                    Session.Item(strScrId & "EntColl") = ColnEntVar
                End If
                If Session.Item(strScrId & "Dsflds") Is Nothing Then
                    Session.Add(strScrId & "Dsflds", dsFlds)
                Else
                    Session.Item(strScrId & "Dsflds") = dsFlds
                End If
            End If
            Return strXML & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function


    ''' <summary>
    ''' Looks up one settlement option for the posted operation and menu and returns the dataset
    ''' with a one-row TBLSETLMNTOPTN table filled from the first option row.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnSetlmntOptn(ByVal XMLString As String, ByVal SetlmntID As String) As String

        Dim objBusnsOptns As New clsTTBusnsOptions
        Dim dsSetlmntOptn As New DataSet
        Dim strOprID As String
        Dim strMnuId As String
        Dim strBrowserLang As String
        Dim strSetlmntOptnXML As String
        Dim strErrCode As String
        Dim dtcolsAdd As DataColumnCollection
        Dim drwAdd As DataRow
        Dim drwBSetlmntOptn As DataRow

        Try

            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            strOprID = dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0).Item("OprID")
            strMnuId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            strBrowserLang = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrBrwLang")

            ' The row is added before the columns; a DataTable accepts columns afterwards, and the
            ' existing row holds DBNull in them until filled below.
            dsFlds.Tables.Add("TBLSETLMNTOPTN")
            drwAdd = dsFlds.Tables("TBLSETLMNTOPTN").NewRow()
            dsFlds.Tables("TBLSETLMNTOPTN").Rows.Add(drwAdd)

            dtcolsAdd = dsFlds.Tables("TBLSETLMNTOPTN").Columns
            With dtcolsAdd
                .Add("SetlmntID", Type.GetType("System.String"))
                .Add("SetlmntName", Type.GetType("System.String"))
                .Add("GLHeadIdCD", Type.GetType("System.String"))
                .Add("GLHeadID", Type.GetType("System.Double"))
                .Add("GLHeadGrp", Type.GetType("System.String"))
                .Add("AutoCr", Type.GetType("System.String"))
                .Add("IDHID", Type.GetType("System.String"))
                .Add("VchType", Type.GetType("System.String"))
            End With

            ' The lookup key is BOPT_ plus the session id; an empty result skips every branch,
            ' leaving the row as DBNull and the status as success.
            strSetlmntOptnXML = objBusnsOptns.Func_SAM_sSelOptionName("BOPT_" & Session.SessionID, SetlmntID, strOprID, strMnuId)

            If Not strSetlmntOptnXML = "" Then
                dsSetlmntOptn = objTdll.FnXMLToDS(strSetlmntOptnXML, "")
                ' No table appends V009 and a table with no rows appends Vald014, each read in the
                ' browser language; both set status 0.
                If Not dsSetlmntOptn.Tables.Count = 0 Then
                    If dsSetlmntOptn.Tables(0).Rows.Count = 0 Then
                        strerrmsg = objXMLMsg.FuncAppendMessage(strerrmsg, "Vald014", "ERROR", objTdll.FNReadResource("Vald014", strBrowserLang, "MSG"), "")
                        strErrCode = "0"
                    Else
                        drwBSetlmntOptn = dsSetlmntOptn.Tables(0).Rows(0)
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("SetlmntID") = drwBSetlmntOptn.Item("SetlmntID")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("SetlmntName") = drwBSetlmntOptn.Item("SetlmntName")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("GLHeadIdCD") = drwBSetlmntOptn.Item("GLHeadIdCD")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("GLHeadID") = drwBSetlmntOptn.Item("GLHeadID")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("GLHeadGrp") = drwBSetlmntOptn.Item("GLHeadGrp")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("AutoCr") = drwBSetlmntOptn.Item("AutoCr")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("IDHID") = drwBSetlmntOptn.Item("IDHID")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("VchType") = drwBSetlmntOptn.Item("VchType")
                        drwBSetlmntOptn = Nothing
                    End If
                Else
                    strerrmsg = objXMLMsg.FuncAppendMessage(strerrmsg, "V009", "ERROR", objTdll.FNReadResource("V009", strBrowserLang, "MSG"), "")
                    strErrCode = "0"
                End If
            End If
            strSetlmntOptnXML = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)

            ' strErrCode stays Nothing unless a failure set it; VB compares Nothing as an empty
            ' string, so it becomes "-1", while "0" is kept.
            If strErrCode <> "0" Then strErrCode = "-1"
            Return strSetlmntOptnXML & "<ErrStatus>" & strErrCode & "</ErrStatus>"

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try

    End Function

    ''' <summary>
    ''' Saves through the shared object after auditing the request; on success it clears the
    ''' record-state fields, sets the tag to Z, and caches a dataset with the account ids blanked.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnSetToDB(ByVal XMLString As String, ByVal AllowOverride As Boolean, ByVal StrSendToAudit As String) As String
        Try
            Dim strXML, strScrId As String, strOprn As String, OMObj As Object
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            strScrId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            strOprn = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            If strScrId = "DS130" Then
                Dim DepOpening_OM As New UL_DEPACOpening_Add
                OMObj = DepOpening_OM
            ElseIf strScrId = "DS160" Then
                Dim DepClosure_OM As New UL_DepClosure_Add
                OMObj = DepClosure_OM
            ElseIf strScrId = "DS401" Then
                Dim DepCollection_OM As New UL_DepCollection_Add
                OMObj = DepCollection_OM
            ElseIf strScrId = "DS410" Then
                Dim DepPayment_OM As New UL_DepPayment_Add
                OMObj = DepPayment_OM
            ElseIf strScrId = "DS470" Then
                Dim DepPreClose_OM As New UL_DepPreClosure_Add
                OMObj = DepPreClose_OM
            End If
            ' Parent menu, screen and XML must be on the shared object before the save; a missing
            ' parent dataset throws here into the catch.
            FnAsgnPrntValToOMProp()
            StrDetXmlSchema = OMObj.FnInitDataset()
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = OMObj.FnXMLforCaption()
            ' A collection cached by an earlier event or fetch replaces the posted one, so the
            ' audit and the edits below use cached values, while strOprn still holds the posted
            ' tag.
            If Not Session.Item(strScrId & "EntColl") Is Nothing Then
                ColnEntVar = Session.Item(strScrId & "EntColl")
            Else
                OMObj.procInitEntVar()
            End If
            ' The audit is written before the save, so it is recorded even when the save fails.
            objBnkSysGen.ProcInsertAudit(objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag"), _
            objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId"), Session.Item("UNQID"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId"), StrSendToAudit)
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' A, R and P are set outright; any other tag uses append mode, which keeps only the
            ' first character of the cached value, e.g. cached "U" with posted "M" gives "UM".
            If strOprn = "A" Or strOprn = "R" Or strOprn = "P" Then
                FnChangeColValues("evOprtnTag", strOprn, False)
            Else
                FnChangeColValues("evOprtnTag", strOprn, True)
            End If
            strXmlmsg = ObjOM.FnSetToDB(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)
            ' Any status but "-1" returns the reply at once, leaving Session and the image keys
            ' untouched.
            If Not strXmlmsg(0) = "-1" Then
                strXML = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                Return strXML & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
            End If
            ' These fields are emptied and the tag set to Z before serialising, so the browser
            ' receives the cleared state.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            FnChangeColValues("evTaskName", "", False)
            FnChangeColValues("evOprtnTag", "Z", False)
            strXML = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)

            ' After Remove the key is empty, so the Add branch runs; the reply string was built
            ' earlier and keeps the account ids that the cached dataset now has blank.
            Session.Remove(strScrId & "Dsflds")
            With dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0)
                .Item("DAcctID") = ""
                .Item("AcctID") = ""
            End With
            If Session.Item(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session.Item(strScrId & "Dsflds") = dsFlds
            End If

            ' Image values are blanked only after a successful save.
            Session.Item("Img_BrID") = ""
            Session.Item("Img_PrdID") = ""
            Session.Item("Img_AcctID") = ""
            Session.Item("Img_CusID") = ""

            Return strXML & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function

    ''' <summary>
    ''' Follows the save path for deletion, except that no parent values are assigned, only A and R
    ''' are set outright, and the image session values are left as they are.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnDeleteFrmDB(ByVal XMLString As String, ByVal AllowOverride As Boolean, ByVal StrSendToAudit As String) As String
        Try
            Dim strXML, strScrId, strOprn As String, OMObj As Object
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            strScrId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            strOprn = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            If strScrId = "DS130" Then
                Dim DepOpening_OM As New UL_DEPACOpening_Add
                OMObj = DepOpening_OM
            ElseIf strScrId = "DS160" Then
                Dim DepClosure_OM As New UL_DepClosure_Add
                OMObj = DepClosure_OM
            ElseIf strScrId = "DS401" Then
                Dim DepCollection_OM As New UL_DepCollection_Add
                OMObj = DepCollection_OM
            ElseIf strScrId = "DS410" Then
                Dim DepPayment_OM As New UL_DepPayment_Add
                OMObj = DepPayment_OM
            ElseIf strScrId = "DS470" Then
                Dim DepPreClose_OM As New UL_DepPreClosure_Add
                OMObj = DepPreClose_OM
            End If
            StrDetXmlSchema = OMObj.FnInitDataset()
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = OMObj.FnXMLforCaption()
            If Not Session.Item(strScrId & "EntColl") Is Nothing Then
                ColnEntVar = Session.Item(strScrId & "EntColl")
            Else
                OMObj.procInitEntVar()
            End If
            objBnkSysGen.ProcInsertAudit(objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag"), _
            objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId"), Session.Item("UNQID"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId"), StrSendToAudit)
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            If strOprn = "A" Or strOprn = "R" Then
                FnChangeColValues("evOprtnTag", strOprn, False)
            Else
                FnChangeColValues("evOprtnTag", strOprn, True)
            End If
            ' Success gives the same cleanup as the save: cleared fields, tag Z, and a cached
            ' dataset with blank account ids while the returned XML keeps them.
            strXmlmsg = ObjOM.FnDeleteFrmDB(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)
            If Not strXmlmsg(0) = "-1" Then
                strXML = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                Return strXML & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
            End If
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            FnChangeColValues("evTaskName", "", False)
            FnChangeColValues("evOprtnTag", "Z", False)
            strXML = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)

            Session.Remove(strScrId & "Dsflds")
            With dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0)
                .Item("DAcctID") = ""
                .Item("AcctID") = ""
            End With
            If Session.Item(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session.Item(strScrId & "Dsflds") = dsFlds
            End If

            Return strXML & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function

    ''' <summary>
    ''' Fetches a record and, on success, builds the business-option layout for the operation: an
    ''' HTML table of amount inputs, a grid column spec and field lists, written into TBLCONTROL row
    ''' 0 before the dataset and collection are cached and returned.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnFetchFrmDB(ByVal XMLString As String, ByVal AllowOverride As Boolean, ByVal StrSendToAudit As String) As String
        Try

            Dim strXML As String, strScrId As String, OMObj As Object, OMTable As String
            Dim OprID As String, evMnuId As String
            Dim strOprn As String
            Dim strFldArray As String

            Dim strBusnsChnl As String, OprWaiveOptns As String
            Dim objBusnsOptns As New clsTTBusnsOptions
            Dim dtsMenu As New DataSet
            Dim dtsBOHeader As New DataSet
            Dim strBOGridXML As String
            Dim strBOHeader As String
            Dim f As Integer
            Dim g As String
            Dim strGrid As String
            Dim strTable As String
            Dim strCtrlTable As String = ""
            Dim strBOColNames As String



            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            OprID = dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0).Item("OprID")
            evMnuId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            strScrId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            ' The screen id also fixes OMTable, the prefix of every generated element id and name
            ' below; e.g. DS410 gives TTBDepPayment.
            If strScrId = "DS130" Then
                Dim DepOpening_OM As New UL_DEPACOpening_Add
                OMObj = DepOpening_OM
                OMTable = "TTBDepACOpening"
            ElseIf strScrId = "DS160" Then
                Dim DepClosure_OM As New UL_DepClosure_Add
                OMObj = DepClosure_OM
                OMTable = "TTBDepClosure"
            ElseIf strScrId = "DS401" Then
                Dim DepCollection_OM As New UL_DepCollection_Add
                OMObj = DepCollection_OM
                OMTable = "TTBDepBusnsAct"
            ElseIf strScrId = "DS410" Then
                Dim DepPayment_OM As New UL_DepPayment_Add
                OMObj = DepPayment_OM
                OMTable = "TTBDepPayment"
            ElseIf strScrId = "DS470" Then
                Dim DepPreClose_OM As New UL_DepPreClosure_Add
                OMObj = DepPreClose_OM
                OMTable = "TTBDepPreClosure"
            End If
            StrDetXmlSchema = OMObj.FnInitDataset()
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = OMObj.FnXMLforCaption()
            strOprn = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            ' Unlike save and delete, the posted collection is audited as it is, with no swap to
            ' the cached one.
            objBnkSysGen.ProcInsertAudit(objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag"), _
            objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId"), Session.Item("UNQID"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId"), StrSendToAudit)
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            FnChangeColValues("evOprtnTag", strOprn, False)
            strXmlmsg = ObjOM.FnFetchFrmDB(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)
            ' For tag U the image values are filled from the reply even when the status below is
            ' not success.
            If strOprn = "U" Then
                Session.Item("Img_Purpose") = "A"
                Session.Item("Img_BrID") = dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0).Item("BrID")
                Session.Item("Img_PrdID") = dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0).Item("PrdID")
                Session.Item("Img_AcctID") = dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0).Item("AcctID")
                Session.Item("Img_CusID") = dsFlds.Tables("TBLCONTROL").Rows(0).Item("CusID")
            End If
            If Not strXmlmsg(0) = "-1" Then
                strXML = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                Return strXML & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
            End If
            ' Operation and menu are read again from the reply, so the option grid follows what
            ' the fetch returned.
            OprID = dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0).Item("OprID")
            evMnuId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            dtsMenu = objBusnsOptns.Fn_SAM_sGetGridXML("BOPT_" & Session.SessionID, OprID, evMnuId)
            If Not dtsMenu.Tables.Count = 0 Then
                If Not dtsMenu.Tables(0).Rows.Count = 0 Then
                    ' Grid XML is the first row's three XMLDet pieces joined by two spaces inside
                    ' one NewDataSet element; the grid id is '#', OMTable, '_' and XMLID.
                    strBOGridXML = "<NewDataSet>" & dtsMenu.Tables(0).Rows(0).Item("XMLDet1") & "  " & dtsMenu.Tables(0).Rows(0).Item("XMLDet2") & "  " & dtsMenu.Tables(0).Rows(0).Item("XMLDet3") & "</NewDataSet>"
                    dtsBOHeader = objBusnsOptns.Fn_SAM_sSelOprsOptions("BOPT_" & Session.SessionID, OprID)
                    strGrid = "#" & OMTable & "_" & dtsMenu.Tables(0).Rows(0).Item("XMLID")
                    ' Each header row adds one table row, grid column, total-field id and mapping
                    ' pair. E.g. OMTable TTBDepPayment with GLHeadName Service_Fee gives label
                    ' "Service Fee", input id TTBDepPayment_TXTService_Fee and column "Service
                    ' Fee:200px:Right:Service_Fee,".
                    For f = 0 To dtsBOHeader.Tables(0).Rows.Count - 1
                        g = dtsBOHeader.Tables(0).Rows(f).Item("GLHeadName")
                        strBOColNames = g.Replace("_", " ")
                        ' WaiveAllowed N makes the input ReadOnly; otherwise the two generated
                        ' rows are the same.
                        If dtsBOHeader.Tables(0).Rows(f).Item("WaiveAllowed") = "N" Then
                            strCtrlTable = strCtrlTable & "<tr id='" & OMTable & "_TR" & f & "'>" & vbCrLf & _
                                "<td class = 'TDNameAdd' width='20%' ><span id='" & OMTable & "_LBL" & g & "' class='mandatorylabel'>" & strBOColNames & "</span></td>" & vbCrLf & _
                                "<td  class = 'TDValueAdd' width='80%'><input name='" & OMTable & ":TXT" & g & "' type='text' ReadOnly=True maxlength='15' id='" & OMTable & "_TXT" & g & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                "</tr>" & vbCrLf

                        Else
                            strCtrlTable = strCtrlTable & "<tr id='" & OMTable & "_TR" & f & "'>" & vbCrLf & _
                                "<td class = 'TDNameAdd' width='20%' ><span id='" & OMTable & "_LBL" & g & "' class='mandatorylabel'>" & strBOColNames & "</span></td>" & vbCrLf & _
                                "<td  class = 'TDValueAdd' width='80%'><input name='" & OMTable & ":TXT" & g & "' type='text' maxlength='15' id='" & OMTable & "_TXT" & g & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                "</tr>" & vbCrLf
                        End If

                        strBOHeader = strBOHeader & strBOColNames & ":200px:Right:" & g & ","
                        strFldArray = strFldArray & OMTable & "_TXT" & g & ","

                        ' strTable starts as Nothing, which VB compares equal to an empty string,
                        ' so the first row also adds the TxnAmount pair: the example gives
                        ' "TTBDepPayment_TXTTxnAmount.TxnAmount:TTBDepPayment_TXTService_Fee.Service_Fee:".
                        If strTable = "" Then
                            strTable = OMTable & "_TXTTxnAmount.TxnAmount:" & OMTable & "_TXT" & g & "." & g & ":"
                        Else
                            strTable = strTable & OMTable & "_TXT" & g & "." & g & ":"
                        End If

                    Next

                    ' Drops the trailing comma, e.g. "A_TXTx,A_TXTy," becomes "A_TXTx,A_TXTy";
                    ' this needs at least one header row, since otherwise strFldArray is still
                    ' Nothing and the call throws into the catch.
                    strFldArray = strFldArray.Remove((strFldArray.Length - 1), 1)
                    strCtrlTable = "<table id='" & OMTable & "_CtrlTable' class='THeading' width='100%' border='0'>" & vbCrLf & _
                        strCtrlTable & vbCrLf & _
                        "</table>"

                    ' Column spec entries are label:width:alignment:field joined by commas: a
                    ' fixed Option column, the columns built from BusnColumns, the option columns,
                    ' then TxnAmount.
                    OprWaiveOptns = objBusnsOptns.Fn_BuildClmStr(dsFlds.Tables("TBLCONTROL").Rows(0).Item("BusnColumns")) & strBOHeader
                    OprWaiveOptns = "Option:100px:Left:HeadName," & OprWaiveOptns & "TxnAmount:200px:Right:TxnAmount"
                    strBusnsChnl = objBusnsOptns.Fn_BOCtrlXML(OMTable & "_GrdTrans", OprWaiveOptns, strGrid, Nothing, Nothing, Nothing)

                    ' TBLCONTROL row 0 must already have these five columns; the values reach the
                    ' page inside the serialised dataset.
                    dsFlds.Tables("TBLCONTROL").Rows(0).Item("BOGrdXML") = strBOGridXML
                    dsFlds.Tables("TBLCONTROL").Rows(0).Item("BOTotXML") = strFldArray
                    dsFlds.Tables("TBLCONTROL").Rows(0).Item("BOGrdCols") = strBusnsChnl
                    dsFlds.Tables("TBLCONTROL").Rows(0).Item("BODynCtrlXML") = strCtrlTable
                    dsFlds.Tables("TBLCONTROL").Rows(0).Item("BODynXML") = strTable

                End If

            End If

            ' Both objects are cached on every successful fetch, grid or not; the reads that
            ' follow return the same objects just stored.
            If Session.Item(strScrId & "EntColl") Is Nothing Then
                Session.Add(strScrId & "EntColl", ColnEntVar)
            Else
                Session.Item(strScrId & "EntColl") = ColnEntVar
            End If
            If Session.Item(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session.Item(strScrId & "Dsflds") = dsFlds
            End If
            If Not Session.Item(strScrId & "EntColl") Is Nothing Then
                ColnEntVar = Session.Item(strScrId & "EntColl")
            Else
                OMObj.procInitEntVar()
            End If
            If Not Session.Item(strScrId & "Dsflds") Is Nothing Then
                dsFlds = Session.Item(strScrId & "Dsflds")
            End If

            strXML = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            Return strXML & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"


        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function

    ''' <summary>
    ''' Sets INNERTEXT of each entity whose NAME equals ItemName by removing the key and adding it
    ''' again, as a Collection item cannot be reassigned. With Append the result is the current
    ''' value's first character plus ItemValue: "AB" or "A" with "C" gives "AC", empty with "C"
    ''' gives "C". Unmatched names change nothing.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, ByVal Append As Boolean)
        Try
            Dim cnt, cnt1 As Integer
            Dim CurrValue As Object
            ' Needs ColnEntVar already filled; on Nothing, UBound throws and the catch returns a
            ' CatchMsg string that the callers ignore.
            cnt = UBound(ColnEntVar)
            For cnt1 = 0 To cnt
                If ColnEntVar(cnt1)("NAME") = ItemName Then
                    CurrValue = ColnEntVar(cnt1)("INNERTEXT")
                    ColnEntVar(cnt1).Remove("INNERTEXT")
                    If Append Then
                        If Len(CurrValue) > 1 Then
                            ColnEntVar(cnt1).Add(CStr(Left(CStr(CurrValue), 1)) & CStr(ItemValue), "INNERTEXT", , )
                        Else
                            ColnEntVar(cnt1).Add(CurrValue + ItemValue, "INNERTEXT", , )
                        End If
                    Else
                        ColnEntVar(cnt1).Add(ItemValue, "INNERTEXT", , )
                    End If
                End If
            Next
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function


#Region " Parent Functions (subscreenhelper) "

    ''This function is used to Assign the ParentID and ParentXML to the OM Property
    Private Function FnAsgnPrntValToOMProp()
        Dim ValArr() As String
        Dim cnt As Integer
        Dim dsTemp As DataSet
        Try
            ' PrntIDs is split on "|": element 0 becomes ParentMnuId, element 1 ParentScrId, and
            ' the dataset cached under that id plus DsFlds gives ParentXML; extra elements are
            ' ignored. E.g. "M1|DS130" reads Session("DS130DsFlds"), which matches the "Dsflds"
            ' keys above since session keys ignore case. Errors are rethrown to the caller's
            ' catch.
            If Not Session("PrntIDs") Is Nothing Then
                ValArr = FnSplit(Session("PrntIDs"), "|")
                For cnt = 0 To ValArr.Length - 1
                    Select Case cnt
                        Case 0
                            ObjOM.ParentMnuId = ValArr(0)
                        Case 1
                            ObjOM.ParentScrId = ValArr(1)
                            dsTemp = Session(ValArr(1) & "DsFlds")
                            ObjOM.ParentXML = dsTemp.GetXml
                    End Select
                Next
            End If
        Catch
            Throw
        End Try
    End Function


    ''Splits is used to Split the string into Array based on the splitter specified in the argument    
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim myStrArr() As String
            ' Splits on the whole delimiter string and keeps empty segments, so "A||B" gives three
            ' elements.
            myStrArr = Split(Value, Splitter)
            Return myStrArr
        Catch
            Throw
        End Try
    End Function

#End Region
End Class
