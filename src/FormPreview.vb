''' <summary>
''' Print preview window that lets the user choose a zoom level and a page grid, page through the
''' preview, and confirm printing. Zoom and layout are kept as indexes into parallel arrays,
''' restored from stored settings on load and saved back when the form closes. Every page navigation
''' button only sets NumericUpDown1, whose ValueChanged handler moves the preview. SetPageN must be
''' called once PageN is known to set the last start page and the page label. OkF tells the caller
''' whether printing was chosen.
''' </summary>
Public Class FormPreview
    Dim ZoomP, LayoutP, StartPage, StartPageMax As Integer
    Dim tsmZoom(6) As ToolStripMenuItem
    Dim tsbLayout(4) As ToolStripButton
    ''' <summary>
    ''' Index 0 is auto zoom and has no fixed factor; indexes 1 to 6 follow the menu items, whose
    ''' Tag must hold that same index.
    ''' </summary>
    Dim ZoomValue() As Double = {0.0, 2, 1.5, 1, 0.75, 0.5, 0.25}
    ''' <summary>
    ''' Parallel arrays by layout index: rows times columns gives the pages shown at once, for
    ''' example index 4 is 2 by 3, which is 6 pages.
    ''' </summary>
    Dim LayoutRows() As Integer = {1, 1, 1, 2, 2}
    Dim LayoutCols() As Integer = {1, 2, 3, 2, 3}
    Dim LayoutPage() As Integer = {1, 2, 3, 4, 6}

    Private Sub FormPreview_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)
        tsmZoom(0) = tsmZoomAuto
        tsmZoom(1) = tsmZoom200
        tsmZoom(2) = tsmZoom150
        tsmZoom(3) = tsmZoom100
        tsmZoom(4) = tsmZoom75
        tsmZoom(5) = tsmZoom50
        tsmZoom(6) = tsmZoom25
        tsbLayout(0) = tsbLayout1
        tsbLayout(1) = tsbLayout2
        tsbLayout(2) = tsbLayout3
        tsbLayout(3) = tsbLayout4
        tsbLayout(4) = tsbLayout6
        ZoomP = GetKeyInt(Me.Name, "Zoom", 0)
        ' A stored value out of range falls back to auto zoom.
        If ZoomP < 0 Or ZoomP > 6 Then ZoomP = 0
        If ZoomP = 0 Then
            PrintPreviewControl1.AutoZoom = True
            tsmZoomAuto.Checked = True
        Else
            PrintPreviewControl1.Zoom = ZoomValue(ZoomP)
            tsmZoom(ZoomP).Checked = True
        End If
        LayoutP = GetKeyInt(Me.Name, "Layout", 0)
        If LayoutP < 0 Or LayoutP > 4 Then LayoutP = 0
        PrintPreviewControl1.Rows = LayoutRows(LayoutP)
        PrintPreviewControl1.Columns = LayoutCols(LayoutP)
        tsbLayout(LayoutP).Checked = True
        StartPage = 1
        ' The control counts pages from 0, while the form and the spinner count from 1.
        PrintPreviewControl1.StartPage = 0
        NumericUpDown1.Value = 1
        Label1.Text = ""
    End Sub

    Private Sub FormPreview_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        OkF = False
    End Sub

    Private Sub FormPreview_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        SetKeyInt(Me.Name, "Zoom", ZoomP)
        SetKeyInt(Me.Name, "Layout", LayoutP)
        SaveForm(Me, Nothing)
    End Sub

    Private Sub tsbPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPrint.Click
        ' Closing raises FormClosing, which clears OkF, so the flag must be set after Close for
        ' the print choice to survive.
        Me.Close()
        OkF = True
    End Sub

    Private Sub tsmAuto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmZoomAuto.Click
        ' Unchecks the item for the old index before the index changes.
        tsmZoom(ZoomP).Checked = False
        ZoomP = 0
        PrintPreviewControl1.AutoZoom = True
        tsmZoomAuto.Checked = True
    End Sub

    Private Sub tsmZoom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmZoom200.Click, tsmZoom150.Click, tsmZoom100.Click, tsmZoom75.Click, tsmZoom50.Click, tsmZoom25.Click
        tsmZoom(ZoomP).Checked = False
        ZoomP = CType(sender, ToolStripMenuItem).Tag
        PrintPreviewControl1.Zoom = ZoomValue(ZoomP)
        tsmZoom(ZoomP).Checked = True
    End Sub

    Private Sub tsbLayout_Click(sender As Object, e As EventArgs) Handles tsbLayout1.Click, tsbLayout2.Click, tsbLayout3.Click, tsbLayout4.Click, tsbLayout6.Click
        tsbLayout(LayoutP).Checked = False
        LayoutP = CType(sender, ToolStripButton).Tag
        PrintPreviewControl1.Rows = LayoutRows(LayoutP)
        PrintPreviewControl1.Columns = LayoutCols(LayoutP)
        tsbLayout(LayoutP).Checked = True
        ' The last start page still fills the grid, for example 10 pages with 4 shown gives 7,
        ' showing pages 7 to 10; fewer pages than the grid leaves 1.
        StartPageMax = PageN - LayoutPage(LayoutP) + 1
        If StartPageMax < 1 Then StartPageMax = 1
        NumericUpDown1.Maximum = StartPageMax
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown1.ValueChanged
        StartPage = NumericUpDown1.Value
        ' Converts the 1-based spinner value to the control's 0-based start page.
        PrintPreviewControl1.StartPage = StartPage - 1
    End Sub

    Private Sub tsbPage1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPage1.Click
        If StartPage > 1 Then
            StartPage = 1
            NumericUpDown1.Value = StartPage
        End If
    End Sub

    Private Sub tsbPage2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPage2.Click
        If StartPage > 1 Then
            ' Steps back one full grid, for example from 3 with 4 pages shown down to 1 after the
            ' clamp.
            StartPage = StartPage - LayoutPage(LayoutP)
            If StartPage < 1 Then StartPage = 1
            NumericUpDown1.Value = StartPage
        End If
    End Sub

    Private Sub tsbPage3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPage3.Click
        If StartPage > 1 Then
            StartPage = StartPage - 1
            NumericUpDown1.Value = StartPage
        End If
    End Sub

    Private Sub tsbPage4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPage4.Click
        If StartPage < StartPageMax Then
            StartPage = StartPage + 1
            NumericUpDown1.Value = StartPage
        End If
    End Sub

    Private Sub tsbPage5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPage5.Click
        If StartPage < StartPageMax Then
            ' Steps forward one full grid, clamped so the last grid stays full.
            StartPage = StartPage + LayoutPage(LayoutP)
            If StartPage > StartPageMax Then StartPage = StartPageMax
            NumericUpDown1.Value = StartPage
        End If
    End Sub

    Private Sub tsbPage6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPage6.Click
        If StartPage < StartPageMax Then
            StartPage = StartPageMax
            NumericUpDown1.Value = StartPage
        End If
    End Sub

    ''' <summary>
    ''' Uses the same start page bound as the layout handler and shows the total after the spinner
    ''' as "/N".
    ''' </summary>
    Public Sub SetPageN()
        StartPageMax = PageN - LayoutPage(LayoutP) + 1
        If StartPageMax < 1 Then StartPageMax = 1
        NumericUpDown1.Maximum = StartPageMax
        Label1.Text = "/" + PageN.ToString
    End Sub
End Class
