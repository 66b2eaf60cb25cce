Imports System.IO
Imports System.Text

Public Class frmVbSourceReader

    Private Sub cmdOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenFile.Click
        Dim strSource As String
        If Me.OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim wkFileName As String
            wkFileName = Me.OpenFileDialog1.FileName
            ' InStr returns 0 only when the text is absent, so any path containing ".Designer.vb"
            ' anywhere is rejected before the file is read.
            If InStr(wkFileName, ".Designer.vb") = 0 Then
                Me.lblFileName.Text = wkFileName
                Me.txtSource.Text = ""
                Me.txtResult.Text = ""
                strSource = Me.mfnc_strOpenFile(wkFileName)
                Me.txtSource.Text = strSource
                ' Splitting on carriage return alone means that, with CRLF line endings, every
                ' line after the first keeps a leading line feed: "A"+CRLF+"B" gives "A" and
                ' LF+"B".
                Me.txtResult.Text = New IsCheck(wkFileName, strSource.Split(vbCr)).Result
            Else
                MsgBox("デザイン定義ファイルは指定できません", MsgBoxStyle.Critical, Me.Text)
            End If
        End If
    End Sub

    Private Function mfnc_strOpenFile(ByVal strFileName As String) As String
        Dim wkReader As StreamReader
        Dim strSource As String
        ' Starting as Nothing lets the Finally block tell whether the reader was ever created.
        wkReader = Nothing
        strSource = ""
        ' Any open or read error is shown in a critical message box and an empty string is
        ' returned, so the caller checks one empty line.
        Try
            ' With this constructor, a byte order mark in the file overrides Shift_JIS.
            wkReader = New StreamReader(strFileName, Encoding.GetEncoding("shift_jis"))
            strSource = wkReader.ReadToEnd()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            If Not wkReader Is Nothing Then
                wkReader.Close()
            End If
        End Try
        Return strSource
    End Function


End Class
