Option Strict On
Option Explicit On


Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page
    
End Class
