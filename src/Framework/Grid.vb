Imports System.Collections.Specialized
Imports System.Web
Imports System.Web.UI
Imports System.Xml

''' <summary>
''' The entry grid of a screen: its rows travel as XML (&lt;ROWS&gt;&lt;ROW&gt;&lt;Column&gt;value&lt;/Column&gt;...&lt;/ROW&gt;&lt;/ROWS&gt;) in
''' a hidden field. Columns (markup) names each column and the entry control beside the grid that fills it,
''' "Column=ControlId;..."; the browser (Scripts/Grid.js) adds a row from those controls when btnAddTo&lt;grid id&gt;
''' is clicked, and deletes rows. What the server sets comes back unchanged on postback.
''' </summary>
Public Class Grid
    Inherits WebControl
    Implements IPostBackDataHandler

    ''' <summary>
    ''' Kept in ViewState, so the column map survives postbacks without being set again; it returns
    ''' "" when unset, and Render writes it into the data-columns attribute for the browser script.
    ''' </summary>
    Public Property Columns As String
        Get
            Return If(CStr(ViewState("Columns")), "")
        End Get
        Set(value As String)
            ViewState("Columns") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the rows XML. Render writes it into the main hidden field, and LoadPostData replaces
    ''' it with whatever that field posts back.
    ''' </summary>
    Public Property GetGridXml As String
        Get
            Return If(CStr(ViewState("GridXml")), "")
        End Get
        Set(value As String)
            ViewState("GridXml") = value
        End Set
    End Property

    Public Property GetTotXml As String
        Get
            Return If(CStr(ViewState("TotXml")), "")
        End Get
        Set(value As String)
            ViewState("TotXml") = value
        End Set
    End Property

    Public Property GetDelRows As String
        Get
            Return If(CStr(ViewState("DelRows")), "")
        End Get
        Set(value As String)
            ViewState("DelRows") = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by LoadPostData, as the number of children of the XML root:
    ''' "&lt;ROWS&gt;&lt;ROW/&gt;&lt;ROW/&gt;&lt;/ROWS&gt;" gives 2, and an empty field gives 0.
    ''' </summary>
    Public Property GetRecCnt As Integer
        Get
            Return If(ViewState("RecCnt"), 0)
        End Get
        Set(value As Integer)
            ViewState("RecCnt") = value
        End Set
    End Property

    Public Sub ClearGrid()
        ' Resetting all four values makes the next render emit empty hidden fields and a zero
        ' count.
        GetGridXml = "" : GetTotXml = "" : GetDelRows = "" : GetRecCnt = 0
    End Sub

    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        ' Registering on each render makes the page call LoadPostData on the next postback, so the
        ' posted XML always replaces the ViewState copy.
        Page.RegisterRequiresPostBack(Me)
    End Sub

    Protected Overrides Sub Render(writer As HtmlTextWriter)
        writer.Write("<div id=""{0}"" class=""grid"" data-columns=""{1}"" data-enabled=""{2}"">", ClientID, HttpUtility.HtmlAttributeEncode(Columns), If(Enabled, "Y", "N"))
        ' Writes three hidden inputs named UniqueID, UniqueID$DEL and UniqueID$TOT. The ids swap
        ' "$" for "_", so grid "g1" gets ids g1, g1_DEL and g1_TOT. LoadPostData reads the posted
        ' values back by the same three suffixes.
        For Each part In {"", "$DEL", "$TOT"}
            writer.Write("<input type=""hidden"" name=""{0}"" id=""{1}"" value=""{2}"" />", UniqueID & part, ClientID & part.Replace("$", "_"),
                         HttpUtility.HtmlAttributeEncode(If(part = "", GetGridXml, If(part = "$DEL", GetDelRows, GetTotXml))))
        Next
        ' The table is left empty here; the browser script builds its rows from the hidden XML.
        writer.Write("<table id=""{0}_TBL""></table></div>", ClientID)
    End Sub

    Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
        ' When the main field is not posted, the ViewState values stay as they are.
        If postCollection(postDataKey) Is Nothing Then Return False
        GetGridXml = postCollection(postDataKey)
        GetDelRows = postCollection(postDataKey & "$DEL")
        GetTotXml = postCollection(postDataKey & "$TOT")
        Dim doc As New XmlDocument
        If GetGridXml <> "" Then doc.LoadXml(GetGridXml)
        GetRecCnt = If(GetGridXml = "", 0, doc.SelectNodes("/*/*").Count)
        ' Returning False means RaisePostDataChangedEvent, which is empty, is never triggered.
        Return False
    End Function

    Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
    End Sub
End Class
