' Splits the main form's search text on "|" into up to three text boxes for editing, then joins
' the boxes back into one "|"-separated string on the main form when the setting button is
' pressed. Terms containing spaces are shown without parentheses here and get them back when
' joined.
Imports System.Text.RegularExpressions

Public Class FM_SearchSetting
    Private Sub FM_SearchSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '複数指定を出力
        Dim i As Integer

        Dim searchWord As String = FM_Main.TBSearchWord.Text

        Dim TBWord As String

        Dim TBSearchWords(3) As String

        If searchWord.Trim.Length = 0 Then
            Exit Sub
        End If

        TBSearchWord.Text = ""
        TBSearchWord2.Text = ""
        TBSearchWord3.Text = ""

        ' Full-width spaces become ASCII spaces and all parentheses are dropped, so "(a b)|c"
        ' loads as "a b" and "c"; the setting button adds the parentheses again.
        searchWord = searchWord.Replace("　", " ").Replace("(", "").Replace(")", "").Trim
        ' The backreference matches one whitespace character repeated, so "a  b" becomes "a b"; a
        ' run of mixed whitespace characters is left as it is.
        Dim re As Regex = New Regex("(\s)\1{1,}")
        searchWord = re.Replace(searchWord, " ")
        Dim aryTmp As String() = searchWord.Split("|")

        For i = 0 To aryTmp.Length - 1

            ' The array has four slots, but only the first three reach text boxes, and any later
            ' segments are ignored.
            If i > TBSearchWords.Length - 1 Then
                Exit For
            End If

            TBWord = aryTmp(i).Trim

            TBSearchWords(i) = TBWord

        Next i

        TBSearchWord.Text = TBSearchWords(0)
        TBSearchWord2.Text = TBSearchWords(1)
        TBSearchWord3.Text = TBSearchWords(2)

    End Sub

    Private Sub SettingBtn_Click(sender As Object, e As EventArgs) Handles SettingBtn.Click
        Dim strword1 As String = TBSearchWord.Text.Trim
        Dim strword2 As String = TBSearchWord2.Text.Trim
        Dim strword3 As String = TBSearchWord3.Text.Trim
        Dim strTmp As String = ""

        If strword1.Length <> 0 Then
            ' Split with no arguments splits on whitespace, so two or more parts means the term
            ' holds a space and is wrapped in parentheses.
            If strword1.Split().Length >= 2 Then
                strword1 = "(" & strword1 & ")"
                strTmp = strword1
            Else
                strTmp = strword1
            End If
        End If

        If strword2.Length <> 0 Then

            If strword2.Split().Length >= 2 Then
                strword2 = "(" & strword2 & ")"
            End If

            If strTmp.Length <> 0 Then
                ' Empty boxes are skipped, so the boxes "a b", empty and "c" give "(a b)|c".
                strTmp = String.Format("{0}|{1}", strTmp, strword2)
            Else
                strTmp = strword2
            End If
        End If

        If strword3.Length <> 0 Then
            If strword3.Split().Length >= 2 Then
                strword3 = "(" & strword3 & ")"
            End If

            If strTmp.Length <> 0 Then
                strTmp = String.Format("{0}|{1}", strTmp, strword3)
            Else
                strTmp = strword3
            End If
        End If

        FM_Main.TBSearchWord.Text = strTmp

        Me.Close()
    End Sub

    Private Sub CancelBtn_Click(sender As Object, e As EventArgs) Handles CancelBtn.Click
        Me.Close()
    End Sub

    Private Sub FM_SearchSetting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Me.Hide()
    End Sub
End Class
