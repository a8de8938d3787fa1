Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the program once for all tests, on one UI thread, with the sample school of
''' stubs/sample as the week files A and B (A in odd weeks, B in even weeks from two weeks ago).
''' </summary>
Public Class ProgramFixture
    Implements IDisposable
    Friend Shared Main As FormMain
    Public Shared Work As String
    Private Shared Host As Control

    Sub New()
        Dim Ready As New ManualResetEvent(False)
        Dim T As New Thread(Sub()
                                Host = New Control
                                Host.CreateControl()
                                StartDialogs()
                                Ready.Set()
                                Application.Run()
                            End Sub)
        T.SetApartmentState(ApartmentState.STA)
        T.IsBackground = True
        T.Start()
        Ready.WaitOne()
        UI(Sub()
               GetAppPath()
               Work = LocalAppDataPath
               Dim Sample As String = Path.GetDirectoryName(GetType(ProgramFixture).Assembly.Location)
               Do Until Directory.Exists(Path.Combine(Sample, "stubs"))
                   Sample = Path.GetDirectoryName(Sample)
               Loop
               For Each W As String In {"A", "B"}
                   File.Copy(Path.Combine(Sample, "stubs", "sample", W & ".ttm"), Path.Combine(Work, W & ".ttm"), True)
               Next
               ComPath = Work
               StartDay = Today.AddDays(-14).ToString("yyyy/M/d")
               SetPlanDay()
               NFile = 2
               WeekFileName(1) = Path.Combine(Work, "A.ttm")
               WeekFileName(2) = Path.Combine(Work, "B.ttm")
               ' Day 15 is today. The days from today to the coming Tuesday have no week, so the edit
               ' days start on a Tuesday whatever today's weekday.
               Dim NoWeek As Integer = (DayOfWeek.Tuesday - Today.DayOfWeek + 7) Mod 7
               For K As Integer = 1 To NDays
                   PlanD(1, K) = If(K >= 15 AndAlso K < 15 + NoWeek, "", If(((K - 1) \ 7) Mod 2 = 0, "A", "B"))
               Next
               SavePlan()
               Main = Forms(Of FormMain)()
               Main.Show()
           End Sub)
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Host.Invoke(Sub() Application.ExitThread())
    End Sub

    ''' <summary>Rebuilds the timetables from the week files as 時間割の初期化 (すべて) does, and clears the dialogs and the step history.</summary>
    Shared Sub Reset()
        UI(Sub()
               CallPrivate(Main, "ReLoadAll")
               ResetDo()
               ChangedNikkaF = False
               UsableA = False : UsableB = False
               ClearDialogs()
           End Sub)
    End Sub

    ''' <summary>Runs A on the UI thread and waits for it.</summary>
    Shared Sub UI(A As Action)
        Dim Err As Exception = Nothing
        Host.Invoke(Sub()
                        Try
                            A()
                        Catch ex As Exception
                            Err = ex
                        End Try
                    End Sub)
        If Err IsNot Nothing Then Throw New Exception("on the UI thread", Err)
    End Sub

    ''' <summary>The default instance of form T (My.Forms), through which the program's modules reach it.</summary>
    Friend Shared Function Forms(Of T As Form)() As T
        Dim P As Type = GetType(VBAll).Assembly.GetType("DALVORIA.My.MyProject")
        Dim F As Object = P.GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return CType(F.GetType.GetProperty(GetType(T).Name).GetValue(F), T)
    End Function

    ''' <summary>Calls a Private member of the program (a menu handler, FormMain's SaveIni ...).</summary>
    Shared Function CallPrivate(Target As Object, Name As String, ParamArray Args() As Object) As Object
        Dim T As Type = If(TypeOf Target Is Type, CType(Target, Type), Target.GetType)
        Dim M As MethodInfo = T.GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static)
        Return M.Invoke(If(TypeOf Target Is Type, Nothing, Target), Args)
    End Function

    ''' <summary>Runs xdotool on the X display (the user's mouse and keyboard), then lets the program take the events.</summary>
    Shared Sub Xdo(ParamArray Args() As String)
        Process.Start("xdotool", String.Join(" ", Args)).WaitForExit()
        Thread.Sleep(300)
        UI(Sub() Application.DoEvents())
    End Sub

    ''' <summary>Clicks cell (R, C) of grid G (0-based) with mouse button B (1 left, 3 right), then types Keys (a character, or an xdotool key name).</summary>
    Shared Sub KeysInto(G As DataGridView, R As Integer, C As Integer, B As Integer, ParamArray Keys() As String)
        Dim Top As String = ""
        UI(Sub()
               G.FindForm.Activate()
               G.CurrentCell = G.Rows(R).Cells(C)
               Top = If(G.FindForm.IsMdiChild, G.FindForm.MdiParent, G.FindForm).Handle.ToString
           End Sub)
        ClickCell(G, R, C, B)
        ' The keys go to the window, as a window manager gives it the keyboard on a click.
        For Each K As String In Keys
            Xdo(If(K.Length = 1, "type", "key"), "--window", Top, K)
        Next
    End Sub

    ''' <summary>Clicks the middle of cell (R, C) of grid G with mouse button B on the screen, wherever the grid's window stands.</summary>
    Shared Sub ClickCell(G As DataGridView, R As Integer, C As Integer, B As Integer)
        Dim P As Point
        UI(Sub()
               Application.DoEvents()
               Dim Rc As Rectangle = G.GetCellDisplayRectangle(C, R, True)
               P = G.PointToScreen(New Point(Rc.X + Rc.Width \ 2, Rc.Y + Rc.Height \ 2))
           End Sub)
        Xdo("mousemove", CStr(P.X), CStr(P.Y), "click", CStr(B))
    End Sub

    ''' <summary>Clicks a menu item of the main window as a user does.</summary>
    Shared Sub Menu(Item As ToolStripItem)
        Item.PerformClick()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

