''' <summary>
''' The address dialog the account screens open (ADDApplnAddr / ADDNomAddrs): the browser edits the address XML it is
''' given and hands it back (UL_Address.aspx); nothing is done on the server.
''' </summary>
Public Class UL_Address
    Inherits System.Web.UI.Page
End Class
