''' <summary>The program's start on the sample school.</summary>
<Collection("Program")>
Public Class StartTests
    <Fact>
    Sub StartShowsTheSampleTimetablesAsATrialUser()
        ' There is no Reset here. The checks read whatever state the program is in when this test
        ' runs.
        ProgramFixture.UI(Sub()
                              ' The sample school has 8 teachers and 4 classes.
                              Assert.Equal(8, NT)
                              Assert.Equal(4, NC)
                              Assert.True(NDay > 0)
                              Assert.True(ProgramFixture.Forms(Of FormModifyT)().Visible)
                              Assert.True(ProgramFixture.Forms(Of FormModifyC)().Visible)
                              Assert.Contains("体験ユーザー", ProgramFixture.Main.Text)
                              ' A trial user has both flags off.
                              Assert.False(UsableA Or UsableB)
                              ' Some lesson of the first day stands in a class timetable.
                              Dim Placed As Boolean = False
                              For C As Integer = 1 To NC
                                  For H As Integer = 1 To DayHour(1)
                                      ' A cell counts as placed when its value Mod 10000 is above
                                      ' zero.
                                      If CTable(C, 1, H) Mod 10000 > 0 Then Placed = True
                                  Next
                              Next
                              Assert.True(Placed)
                          End Sub)
    End Sub
End Class
