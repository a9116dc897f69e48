' Replacements for the outside controls TTtext.FRW.TTtext (a TextBox with a numeric value) and
' TTDateWeb.TTControl.TTDateWeb (a date entry box whose input is <id>_TEXT).
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Collections.Specialized

Namespace TTtext.FRW
    Public Class TTtext
        Inherits TextBox

        ''' <summary>The number in Text without group separators; 0 when blank or not a number.</summary>
        Public ReadOnly Property NumericValue As Double
            Get
                Dim n As Double
                Return If(Double.TryParse(Text.Replace(",", ""), n), n, 0)
            End Get
        End Property

        ''' <summary>Whether the browser lets decimals be typed.</summary>
        Public Property TTTxtDecimal As Boolean
            Get
                Return Not "N".Equals(Attributes("data-decimal"))
            End Get
            Set(value As Boolean)
                Attributes("data-decimal") = If(value, "Y", "N")
            End Set
        End Property
    End Class
End Namespace

Namespace TTDateWeb.TTControl
    Public Class TTDateWeb
        Inherits WebControl
        Implements IPostBackDataHandler

        Public Property Text As String
            Get
                Return If(CStr(ViewState("Text")), "")
            End Get
            Set(value As String)
                ViewState("Text") = value
            End Set
        End Property

        Protected Overrides Sub Render(writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "text")
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID & "_TEXT")
            writer.AddAttribute(HtmlTextWriterAttribute.Value, Text)
            If Not Enabled Then writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled")
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
        End Sub

        Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Text = postCollection(postDataKey)
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class
End Namespace
