Imports System.Net

''' <summary>Version, update check and registration, with the licence check in force.</summary>
<Collection("Program")>
Public Class LicenceTests
    <Fact>
    Sub RegistrationRefusesAnyNameAndNumber()
        ' Handlers.Enqueue runs before the menu click, so the handler is queued when the
        ' registration form opens and fills that form in. The product number is not a valid one,
        ' so the check refuses it.
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Handlers.Enqueue(Sub(F)
                                                   Dim P As FormProduct = CType(F, FormProduct)
                                                   P.txtUserName.Text = "山田太郎"
                                                   P.txtProductNo.Text = "0210-6724-0000-0000-3"
                                                   P.btnOK.PerformClick()
                                               End Sub)
                              ProgramFixture.Main.mnuHelpResist.PerformClick()
                              Assert.Equal("ユーザー名または製品番号が違います。", LastMessage)
                              ' Or combines the three licence flags, so the assertion fails if any
                              ' one of them is set after the refusal.
                              Assert.False(RightUserF Or UsableA Or UsableB)
                              ' An empty stored user name shows that the refused registration
                              ' wrote nothing to settings. The window title still carries the
                              ' trial wording.
                              Assert.Equal("", GetSetting(ProjectSubFolder, "FormProduct", "UN", ""))
                              Assert.Contains("体験ユーザー", ProgramFixture.Main.Text)
                          End Sub)
    End Sub

    <Fact>
    Sub VersionShowsTheTrialNotice()
        Dim Shown As String = ""
        ProgramFixture.UI(Sub()
                              Handlers.Enqueue(Sub(F)
                                                   ' The handler copies the label text before closing
                                                   ' the form, because the assertion runs after the UI
                                                   ' callback returns.
                                                   Shown = CType(F, FormVersion).Label1.Text
                                                   F.Close()
                                               End Sub)
                              ProgramFixture.Main.mnuVersion.PerformClick()
                          End Sub)
        Assert.Contains("この製品は体験版です。", Shown)
    End Sub

    <Fact>
    Sub HomePageHandsTheAddressToTheDesktopsBrowser()
        ' The script named in BROWSER writes its first argument to Got. The file then shows which
        ' address the program handed to the desktop's browser.
        Dim Script As String = IO.Path.GetTempFileName(), Got As String = Script & ".url"
        IO.File.WriteAllText(Script, "#!/bin/sh" & vbLf & "echo ""$1"" > " & Got & vbLf)
        ' chmod makes the temporary file executable, so the browser launch can run it.
        Process.Start("chmod", "+x " & Script).WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", Script)
        ProgramFixture.UI(Sub() ProgramFixture.Main.mnuHomePage.PerformClick())
        ' The browser launch runs in another process, so the test polls up to 50 times at 100 ms,
        ' about five seconds, until Got has content.
        For I As Integer = 1 To 50
            If IO.File.Exists(Got) AndAlso IO.File.ReadAllText(Got).Length > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("http://www.timetable-vendor.example/", IO.File.ReadAllText(Got).Trim)
    End Sub

    <Fact>
    Sub UpdateCheckReportsTheServedVersionOrNoServer()
        ' The listener answers exactly one request, because BeginGetContext is called once. The
        ' body's second line carries the version number that the check reports.
        Dim L As New HttpListener
        L.Prefixes.Add("http://127.0.0.1:8766/")
        L.Start()
        L.BeginGetContext(Sub(R)
                              Dim C As HttpListenerContext = L.EndGetContext(R)
                              Dim B() As Byte = Text.Encoding.UTF8.GetBytes("# stand-in" & vbLf & "10.05" & vbLf)
                              C.Response.OutputStream.Write(B, 0, B.Length)
                              C.Response.Close()
                          End Sub, Nothing)
        ProgramFixture.UI(Sub()
                              ' Pointing the update URL setting at the listener makes the menu
                              ' command fetch from it instead of the default address.
                              SaveSetting(ProjectSubFolder, "VerUp", "URL", "http://127.0.0.1:8766/version.txt")
                              ProgramFixture.Main.mnuHelpVerUp.PerformClick()
                              Assert.Contains("Ver 10.05", LastMessage)
                          End Sub)
        ' Once the listener has stopped, the same check cannot connect. The setting is deleted at
        ' the end so later tests use the default URL.
        L.Stop()
        ProgramFixture.UI(Sub()
                              ProgramFixture.Main.mnuHelpVerUp.PerformClick()
                              Assert.Contains("接続できない", LastMessage)
                              DeleteSetting(ProjectSubFolder, "VerUp", "URL")
                          End Sub)
    End Sub
End Class
