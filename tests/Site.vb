Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>A browser for the tests: keeps the session cookie, the last page and its form, and posts it back as the page's script would.</summary>
Public Class Site
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("WELNONO_URL"), "http://127.0.0.1:8080")
    Private ReadOnly Cookies As New CookieContainer
    Public Html As String = ""
    Public Address As String = ""

    Public Function [Get](Path As String) As String
        Return Send(If(Path.StartsWith("http"), Path, BaseUrl & Path), Nothing)
    End Function

    Public Function Send(Url As String, Body As String) As String
        Dim req = CType(WebRequest.Create(Url), HttpWebRequest)
        req.CookieContainer = Cookies
        If Body IsNot Nothing Then
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            Dim bytes = Encoding.UTF8.GetBytes(Body)
            Using s = req.GetRequestStream() : s.Write(bytes, 0, bytes.Length) : End Using
        End If
        Using resp = CType(req.GetResponse(), HttpWebResponse), rd As New StreamReader(resp.GetResponseStream())
            Html = rd.ReadToEnd()
            Address = resp.ResponseUri.ToString()
        End Using
        Return Html
    End Function

    ''' <summary>The fields the page's form would post: inputs, checked boxes, text areas and selected options.</summary>
    Public Function Fields() As Dictionary(Of String, String)
        Dim f As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input\b(?:[^>""']|""[^""]*""|'[^']*')*>", RegexOptions.IgnoreCase)
            Dim name = Attr(m.Value, "name"), type = If(Attr(m.Value, "type"), "text").ToLower()
            If name Is Nothing OrElse {"button", "submit", "image", "reset"}.Contains(type) OrElse Attr(m.Value, "disabled") IsNot Nothing Then Continue For
            If (type = "checkbox" OrElse type = "radio") AndAlso Attr(m.Value, "checked") Is Nothing Then Continue For
            f(name) = If(Attr(m.Value, "value"), If(type = "checkbox", "on", ""))
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea\b([^>]*)>(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim name = Attr(m.Groups(1).Value, "name")
            If name IsNot Nothing Then f(name) = HttpUtility.HtmlDecode(m.Groups(2).Value).TrimStart(ChrW(10), ChrW(13))
        Next
        For Each m As Match In Regex.Matches(Html, "<select\b([^>]*)>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim name = Attr(m.Groups(1).Value, "name")
            If name Is Nothing OrElse Attr(m.Groups(1).Value, "disabled") IsNot Nothing Then Continue For
            Dim opts = Regex.Matches(m.Groups(2).Value, "<option\b[^>]*>", RegexOptions.IgnoreCase).Cast(Of Match).ToList()
            Dim chosen = If(opts.FirstOrDefault(Function(o) Attr(o.Value, "selected") IsNot Nothing), opts.FirstOrDefault())
            If chosen IsNot Nothing Then f(name) = Attr(chosen.Value, "value")
        Next
        Return f
    End Function

    Private Shared Function Attr(Tag As String, Name As String) As String
        Dim m = Regex.Match(Tag, "\s" & Name & "(?:\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+)))?", RegexOptions.IgnoreCase)
        If Not m.Success Then Return Nothing
        Return HttpUtility.HtmlDecode(m.Groups(1).Value & m.Groups(2).Value & m.Groups(3).Value)
    End Function

    ''' <summary>Posts the page's form with some fields changed (Nothing removes a field) to the form's action.</summary>
    Public Function Post(Changes As IDictionary(Of String, String)) As String
        Dim f = Fields()
        For Each kv In Changes
            If kv.Value Is Nothing Then f.Remove(kv.Key) Else f(kv.Key) = kv.Value
        Next
        Dim action = HttpUtility.HtmlDecode(Regex.Match(Html, "<form\b[^>]*\baction=""([^""]*)""", RegexOptions.IgnoreCase).Groups(1).Value)
        Dim body = String.Join("&", f.Select(Function(kv) HttpUtility.UrlEncode(kv.Key) & "=" & HttpUtility.UrlEncode(kv.Value)))
        Return Send(New Uri(New Uri(Address), action).ToString(), body)
    End Function

    Public Function SignIn(Optional UsrId As String = "ADMIN") As String
        [Get]("/UI_login.aspx")
        Return Post(New Dictionary(Of String, String) From {{"txtUsrId", UsrId}, {"btnLogin", "Sign in"}})
    End Function

    ''' <summary>Signs in and follows the menu link of a screen.</summary>
    Public Function OpenScreen(MenuName As String) As String
        SignIn()
        Dim m = Regex.Match(Html, "<a href=""([^""]*)"">" & Regex.Escape(MenuName) & "</a>")
        Return [Get](HttpUtility.HtmlDecode(m.Groups(1).Value))
    End Function

    ''' <summary>A toolbar click: the letter into ToolTxt, then btnToolHidden (btnGHUHidden for G, H and U).</summary>
    Public Function Toolbar(Letter As String, Optional Changes As IDictionary(Of String, String) = Nothing) As String
        Dim f As New Dictionary(Of String, String)(If(Changes, New Dictionary(Of String, String)))
        Dim prev As String = Nothing
        Fields().TryGetValue("ToolTxt", prev)
        f("PrevToolTxt") = prev
        f("ToolTxt") = Letter
        f(If("GHU".Contains(Letter) AndAlso Html.Contains("name=""btnGHUHidden"""), "btnGHUHidden", "btnToolHidden")) = ""
        Return Post(f)
    End Function

    ''' <summary>A control's event as the browser posts it (__doPostBack), with some fields changed.</summary>
    Public Function PostEvent(Target As String, ParamArray kv() As String) As String
        Dim f = Pairs(kv)
        f("__EVENTTARGET") = Target
        Return Post(f)
    End Function

    ''' <summary>The value of an input (or of a date box's _TEXT input), disabled or not.</summary>
    Public Function Value(Id As String) As String
        Dim tag = Regex.Match(Html, "<input\b(?:[^>""']|""[^""]*"")*\bid=""" & Id & "(_TEXT)?""(?:[^>""']|""[^""]*"")*>").Value
        Return HttpUtility.HtmlDecode(Regex.Match(tag, "\bvalue=""([^""]*)""").Groups(1).Value)
    End Function

    ''' <summary>The text of the message box the page asks the browser to show, "" when none.</summary>
    Public Function Message() As String
        Dim m = Regex.Match(Html, "FnDispMsg\('(.*?)',", RegexOptions.Singleline)
        If Not m.Success Then Return ""
        Return String.Join(" ", Regex.Matches(Regex.Unescape(m.Groups(1).Value), "<MSGVALUE>(.*?)</MSGVALUE>", RegexOptions.IgnoreCase).Cast(Of Match).Select(Function(x) x.Groups(1).Value))
    End Function
End Class

''' <summary>Reads the database the site runs on; builds form changes.</summary>
Public Module TestDb
    ''' <summary>A nominee grid row of the account screens: customer C002.</summary>
    Public Const Nominee As String = "<ROWS><ROW><Nomin_BrID>001</Nomin_BrID><NominID>C002</NominID><Title_DEP_tApplntNomneeDetl>Mrs</Title_DEP_tApplntNomneeDetl>" &
        "<Initial_DEP_tApplntNomneeDetl /><ApplnLName>Asha Menon</ApplnLName><IsMinor>N</IsMinor><DOB_DEP_tApplntNomneeDetl>03/11/1975</DOB_DEP_tApplntNomneeDetl>" &
        "<NominReln>Wife</NominReln><GuardBr_ID /><GuardID_DEP_tNominGuardnLnk /><RelnID /></ROW></ROWS>"
    ''' <summary>Form field changes from name, value pairs.</summary>
    Public Function Pairs(ParamArray kv() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i = 0 To kv.Length - 1 Step 2
            d(kv(i)) = kv(i + 1)
        Next
        Return d
    End Function

    ''' <summary>An authorised deposit product with rates from 01/01/2020: 6.5 up to 12 months and 100000, 7 up to 12 months, 7.5 from 12 to 60 months.</summary>
    Public Sub SeedDepositProduct(Prd As Integer, Name As String, Type As String)
        WELNONO.Db.Exec("INSERT INTO SAM_tProductMst (PrdID, PrdName, PrdType, RecStatus) VALUES (@p0, @p1, @p2, 'A') ON CONFLICT DO NOTHING", Prd, Name, Type)
        WELNONO.Db.Exec("INSERT INTO SAM_tPrdIRHdr (PrdID, CyID, IRType, EffDate, DurSlabType, RecStatus) VALUES (@p0, 'INR', 'FIX', '01/01/2020', 'M', 'A') ON CONFLICT DO NOTHING", CDbl(Prd))
        For Each line In {New Object() {1, 6.5, 0, 12, 100000.0}, New Object() {2, 7.0, 0, 12, Nothing}, New Object() {3, 7.5, 12, 60, Nothing}}
            WELNONO.Db.Exec("INSERT INTO SAM_tPrdIRDetl (PrdID, CyID, IRType, EffDate, SlNo, ROI, DurFrom, DurTo, AmtTo, RecStatus) VALUES (@p0, 'INR', 'FIX', '01/01/2020', @p1, @p2, @p3, @p4, CAST(@p5 AS double precision), 'A') ON CONFLICT DO NOTHING",
                            CDbl(Prd), line(0), line(1), line(2), line(3), line(4))
        Next
    End Sub

    Public Function Scalar(Sql As String, ParamArray Values() As Object) As Object
        Return WELNONO.Db.Scalar(Sql, Values)
    End Function
End Module
