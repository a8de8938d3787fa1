Module VBJiNi

    Sub ShowFormModifyMT()
        With FormModifyMT
            If .WindowState = FormWindowState.Minimized Then
                .WindowState = FormWindowState.Normal
            End If
            .Show()
            .Activate()
        End With
    End Sub

    Sub ShowFormModifyMC()
        With FormModifyMC
            If .WindowState = FormWindowState.Minimized Then
                .WindowState = FormWindowState.Normal
            End If
            .Show()
            .Activate()
        End With
    End Sub

    Sub SetTopRow(ByRef dgv As DataGridView, I As Integer)

        With dgv
            Dim NowFirst As Integer = .FirstDisplayedScrollingRowIndex + 1

            ' NowFirst is 0 when FirstDisplayedScrollingRowIndex is -1, meaning no row is shown,
            ' and then nothing scrolls.
            If NowFirst > 0 Then
                ' Example: height 300 with rows 22 high gives Int(13.6) - 1 = 12 rows.
                Dim RowN As Integer = Int(.Height / .Rows(0).Height) - 1
                Dim E0 As Integer = NowFirst + RowN - 2
                If I < NowFirst Or I > E0 Then
                    Dim R0 As Integer
                    If RowN > 3 Then
                        R0 = I - 3
                        If R0 < 1 Then R0 = 1
                    Else
                        R0 = I
                    End If
                    .FirstDisplayedScrollingRowIndex = R0 - 1
                End If
            End If
        End With

    End Sub

End Module
