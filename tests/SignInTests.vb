''' <summary>
''' Checks sign-in through Site: a seeded user reaches the main menu with a link for each listed
''' screen, revisiting the login page ends the session, and an empty or unknown id is refused and
''' stays on the login page.
''' </summary>
Public Class SignInTests
    <Fact>
    Public Sub SeededUserSeesEveryScreenOfTheMenu()
        Dim site As New Site
        site.SignIn("admin")
        Assert.Contains("/UI_MainMenu.aspx", site.Address)
        For Each screen In {"Product entry", "Product charges", "Product interest rates", "Refinance interest rates", "Fixed deposit account opening",
                            "Recurring deposit account opening", "Savings account opening", "Deposit renewal", "Post-dated cheque issue"}
            ' Each link must carry ACR, MID, SCR and MPT query values, HTML-encoded.
            Assert.Matches("href=""[^""]*\?ACR=[A-Z]+&amp;MID=\d+&amp;SCR=DS\d+&amp;MPT=[^""]+"">" & screen & "<", site.Html)
        Next
    End Sub

    <Fact>
    Public Sub OpeningTheSignInPageSignsOut()
        Dim site As New Site
        site.SignIn()
        site.Get("/UI_login.aspx")
        site.Get("/UI_MainMenu.aspx")
        Assert.Contains("/UI_login.aspx", site.Address)
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("NOBODY")>
    Public Sub EmptyOrUnknownUserIsRefused(UsrId As String)
        Dim site As New Site
        site.SignIn(UsrId)
        Assert.Contains("Unknown user id", site.Html)
        site.Get("/UI_MainMenu.aspx")
        Assert.Contains("/UI_login.aspx", site.Address)
    End Sub
End Class
