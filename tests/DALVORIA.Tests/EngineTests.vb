Imports System.IO

''' <summary>The loaders FormMain_Load runs: LoadPlan, LoadBaseData with MergeTTX (in LoadFile), LoadNikka.</summary>
<Collection("Program")>
Public Class EngineTests
    <Fact>
    Sub PlanComesBackAsSavePlanWroteIt()
        ProgramFixture.UI(Sub()
                              Dim Old As String = PlanD(1, 3)
                              PlanD(1, 3) = "B水135"
                              ' SavePlan writes the changed cell, and LoadPlan must read it back
                              ' with NFile 2 and ChangedPlanF cleared.
                              SavePlan()
                              PlanD(1, 3) = ""
                              LoadPlan()
                              Assert.Equal("B水135", PlanD(1, 3))
                              Assert.Equal(2, NFile)
                              Assert.False(ChangedPlanF)
                              ' The original plan is restored and saved, so later tests load the
                              ' unchanged file.
                              PlanD(1, 3) = Old
                              SavePlan()
                          End Sub)
    End Sub

    <Fact>
    Sub LoadFileMatchesTheWeekFilesOntoTheBaseData()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim NA0 As Integer = NA
                              ' SaveBaseData runs first, so LoadFile has a base data file to match
                              ' the week files onto.
                              SaveBaseData()
                              LoadFile()
                              Assert.True(ExistBaseDataF)
                              Assert.True(LoadFileOkF)
                              Assert.Equal(8, NT)
                              Assert.Equal("山田", TName(1))
                              Assert.Equal(NA0, NA)
                              ' Each week file's lessons stand in its own week table.
                              Assert.True(Enumerable.Range(1, 6).Any(Function(H) CTableA(1, 1, 1, H) Mod 10000 > 0))
                              ' Mod 10000 drops any part from 10000 up, so a lesson in any of
                              ' hours 1 to 6 counts, here in the second week table.
                              Assert.True(Enumerable.Range(1, 6).Any(Function(H) CTableA(2, 1, 1, H) Mod 10000 > 0))
                          End Sub)
    End Sub

    <Fact>
    Sub MalformedWeekFileKeepsThePreviousCounts()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim Good As String = WeekFileName(2)
                              Dim Bad As String = Path.Combine(ProgramFixture.Work, "Bad.ttm")
                              ' Only the first 40 lines are kept, so reading stops partway through
                              ' the file.
                              File.WriteAllLines(Bad, File.ReadAllLines(Good).Take(40))
                              Dim NT0 As Integer = NT, NA0 As Integer = NA
                              WeekFileName(2) = Bad
                              LoadFile()
                              ' The good name is put back before the asserts, so a failing assert
                              ' cannot leave the bad file in place.
                              WeekFileName(2) = Good
                              Assert.False(LoadFileOkF)
                              Assert.Equal(NT0, NT)
                              Assert.Equal(NA0, NA)
                          End Sub)
        ' Reset runs again so the failed load's state does not reach later tests.
        ProgramFixture.Reset()
    End Sub

    <Fact>
    Sub NikkaComesBackAsSaveNikkaWroteIt()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim A As Integer = CTable(1, 2, 1), B As Integer = CTable(1, 2, 2)
                              CTable(1, 2, 1) = B : CTable(1, 2, 2) = A
                              ' UsableB True lets the save through for the trial user.
                              UsableB = True
                              SaveNikka(True)
                          End Sub)
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ' After Reset, A and B hold the unswapped values again, so LoadNikka
                              ' must bring back the swap.
                              Dim A As Integer = CTable(1, 2, 1), B As Integer = CTable(1, 2, 2)
                              LoadNikka()
                              Assert.Equal(B, CTable(1, 2, 1))
                              Assert.Equal(A, CTable(1, 2, 2))
                              Assert.Equal(NDay, NDayLast)
                              Assert.Equal(DP(NDayLast), ILastNikka)
                              ' The file is deleted so later Resets start without saved changes.
                              File.Delete(Path.Combine(ComPath, "Nikka.dat"))
                          End Sub)
        ProgramFixture.Reset()
    End Sub
End Class
