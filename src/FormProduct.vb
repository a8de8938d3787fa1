' Lets the user register the product by entering a user name and product number, both stored in
' shared globals before validation. CheckRightUser is expected to set RightUserF, which decides
' whether the entry is accepted. Character 19 of the product number chooses the branch: a "3"
' means the school path, which calls SaveServerID, and any other value goes through SaveComID or
' the registry. OkF is shared with the caller. Closing the form clears it, and a successful OK
' click sets it afterwards.
Option Explicit On

Imports VB = Microsoft.VisualBasic

Public Class FormProduct

    Private Sub FormProduct_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtUserName.Text = ""
        txtProductNo.Text = ""
        txtUserName.Select()
    End Sub

    Private Sub FormProduct_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OkF = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim InputUserName As String = txtUserName.Text
        Dim InputProductNo As String = txtProductNo.Text

        If InputUserName = "" Then
            MsgOkI("ユーザー名を入力してください。")
            Exit Sub
        ElseIf InputProductNo = "" Then
            MsgOkI("製品番号を入力してください。")
            Exit Sub
        End If

        UserName = InputUserName
        ProductNo = InputProductNo

        Dim SchoolProductF As Boolean
        ' Mid is 1-based, so this reads the 19th character. A product number shorter than 19
        ' characters yields an empty string and is never treated as a school product.
        If VB.Mid(InputProductNo, 19, 1) = "3" Then
            SchoolProductF = True
        Else
            SchoolProductF = False
        End If

        Call CheckRightUser()

        If RightUserF Then
            If SchoolProductF Then
                If SchoolF Then

                    Call SaveServerID()

                    ' OkF left False by SaveServerID is handled as a cancel, and the session falls
                    ' back to the trial user with every flag cleared.
                    If OkF = False Then
                        'キャンセルされた場合
                        ServerF = False
                        SchoolF = False
                        SchoolAllUserF = False
                        RightUserF = False
                        UserName = "体験ユーザー"
                        ProductNo = ""
                    Else

                        '一括登録された場合
                        LimitDate = ""
                        ServerF = True
                        UsableA = True : UsableB = True
                        MsgOkI("製品として一括登録しました。")
                    End If
                Else
                    ' A school product number without SchoolF set is rejected. The state is reset
                    ' to the trial user, as on a cancel.
                    ServerF = False
                    SchoolF = False
                    SchoolAllUserF = False
                    RightUserF = False
                    UserName = "体験ユーザー"
                    ProductNo = ""
                    MsgOkE("ユーザー名または製品番号が違います。")
                End If
            Else

                If SchoolF Then
                    Call SaveComID()
                    ' The name and number go to the registry only when SaveComID leaves OkF False.
                    If Not OkF Then
                        SaveSetting(ProjectSubFolder, "FormProduct", "UN", UserName)
                        SaveSetting(ProjectSubFolder, "FormProduct", "PN", ProductNo)
                    End If
                Else
                    SaveSetting(ProjectSubFolder, "FormProduct", "UN", UserName)
                    SaveSetting(ProjectSubFolder, "FormProduct", "PN", ProductNo)
                End If
                LimitDate = ""
                UsableA = True : UsableB = True
                MsgOkI(MessRightUser(True) & vbCrLf & vbCrLf & "《お願い》" & vbCrLf & "このパソコンにおいて当製品を使わなくなった場合は、［ヘルプ］－［製品の取消］を行ってください。")
            End If
        Else
            MsgOkE("ユーザー名または製品番号が違います。")
        End If

        ' Close raises FormClosing, which clears OkF. Setting OkF after Close leaves it True as
        ' the result of the OK path, even when validation failed.
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
