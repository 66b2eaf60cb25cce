Imports System.Text
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives the main form as the program makes it, through My.Forms. The file dialog and the
''' message box are modal; under Mono both are forms in Application.OpenForms, so a timer
''' started before the click answers them.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance makes its own directory with a random name under the temp path, and
    ''' Dispose removes it with everything written into it.
    ''' </summary>
    Private ReadOnly m_strDir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' The form is taken from the program's My.Forms default instance. xUnit builds a new FormTests
    ''' for each test, so each test reads this property again.
    ''' </summary>
    Private ReadOnly m_frm As ZenvaVex.frmVbSourceReader = Global.ZenvaVex.My.MyProject.Forms.frmVbSourceReader

    ''' <summary>
    ''' xUnit calls Dispose after each test. The form is closed first, and then the directory
    ''' holding the written source files is deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.Close()
        IO.Directory.Delete(m_strDir, True)
    End Sub

    <Fact>
    Public Sub Start_ShowsToolbarTabsAndArt()
        ' The captions and the images checked below are the form's state right after it is shown,
        ' before any file has been opened.
        m_frm.Show()
        Assert.Equal("VB.net ソース抽出", m_frm.Text)
        Assert.Equal("[ ← ファイル名を指定してください ]", m_frm.lblFileName.Text)
        Assert.Equal("ソース", m_frm.TabPage1.Text)
        Assert.Equal("分析結果", m_frm.TabPage2.Text)
        Assert.NotNull(m_frm.cmdOpenFile.Image)
        Assert.NotNull(m_frm.Icon)
    End Sub

    <Fact>
    Public Sub OpenFile_ShowsPathSourceAndReport()
        ' The source mixes an Imports line, a Japanese comment line and a class with one Sub. The
        ' expected report lists only the Imports line, the Class line and the Sub line; the
        ' comment and End lines do not appear.
        Dim strSource As String = "Imports System.IO" & vbCrLf & "' 日本語のコメント" & vbCrLf &
            "Public Class Sample" & vbCrLf & "    Public Sub Run()" & vbCrLf & "    End Sub" & vbCrLf & "End Class" & vbCrLf
        Dim strPath As String = WriteSource("Sample.vb", strSource)
        ' A Nothing result means that no message box came up while the file was opened.
        Assert.Null(OpenFile(strPath))
        Dim strLine As New String("-"c, 80)
        Assert.Equal(strPath, m_frm.lblFileName.Text)
        ' The file is written in Shift-JIS, so this equality holds only if the form decodes the
        ' Japanese comment back into the same text.
        Assert.Equal(strSource, m_frm.txtSource.Text)
        Assert.Equal("[ FileName ] : " & strPath & vbCrLf &
                     strLine & vbCrLf & "[ Imports ]" & vbCrLf & " ■ Imports System.IO" & vbCrLf &
                     strLine & vbCrLf & "[ Class ]" & vbCrLf & " ■ Public Class Sample" & vbCrLf &
                     strLine & vbCrLf & "[ Sub ]" & vbCrLf & " ■ Public Sub Run()" & vbCrLf, m_frm.txtResult.Text)
    End Sub

    <Fact>
    Public Sub DesignerFile_IsRefusedAndNothingChanges()
        ' A name ending in ".Designer.vb" is refused, even though its content is a valid partial
        ' class.
        Dim strPath As String = WriteSource("Sample.Designer.vb", "Partial Class Sample" & vbCrLf & "End Class" & vbCrLf)
        Dim objBox As Form = OpenFile(strPath)
        Assert.NotNull(objBox)
        ' The message box uses the main form's title as its caption.
        Assert.Equal(m_frm.Text, objBox.Text)
        ' The text and the icon type are read from private fields of Mono's message box form, so
        ' these two assertions depend on running under Mono.
        Assert.Equal("デザイン定義ファイルは指定できません", MonoField(objBox, "msgbox_text"))
        Assert.Equal("Error", MonoField(objBox, "alert_type"))
        ' The label, the source box and the report box keep their initial values, so the refusal
        ' happens before anything is loaded.
        Assert.Equal("[ ← ファイル名を指定してください ]", m_frm.lblFileName.Text)
        Assert.Equal("", m_frm.txtSource.Text)
        Assert.Equal("", m_frm.txtResult.Text)
    End Sub

    Private Function WriteSource(ByVal strName As String, ByVal strSource As String) As String
        Dim strPath As String = IO.Path.Combine(m_strDir, strName)
        ' The file is written as Shift-JIS, so the reading side must use that encoding for
        ' non-ASCII text to match.
        IO.File.WriteAllText(strPath, strSource, Encoding.GetEncoding("shift_jis"))
        Return strPath
    End Function

    ''' <summary>
    ''' Clicks the open button and answers the file dialog with strPath. Returns the message box
    ''' that followed, closed, or Nothing.
    ''' </summary>
    Private Function OpenFile(ByVal strPath As String) As Form
        ' The Tick handler fills in objBox, and it is returned once the click has finished.
        Dim objBox As Form = Nothing
        ' A Windows Forms timer ticks on the UI thread, so its ticks run inside the modal loops of
        ' the dialog and the message box. That is how it answers them while PerformClick is
        ' blocked.
        Using objTimer As New Timer With {.Interval = 100}
            AddHandler objTimer.Tick,
                Sub()
                    ' A snapshot is taken with ToList because closing a form changes
                    ' Application.OpenForms while it is being walked.
                    For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                        ' Mono's message box is recognised by its type name. It is kept for the
                        ' caller and then closed so that the click can return.
                        If objForm.GetType().Name = "MessageBoxForm" Then
                            objBox = objForm
                            objForm.Close()
                        ElseIf objForm IsNot m_frm Then
                            objForm.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strPath
                            objForm.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                        End If
                    Next
                End Sub
            m_frm.Show()
            objTimer.Start()
            ' PerformClick returns only after the click handler ends, which is after every modal
            ' window has been answered. The timer is then disposed by the Using block.
            m_frm.cmdOpenFile.PerformClick()
        End Using
        Return objBox
    End Function

    ''' <summary>Reads a private field of Mono's message box form as text.</summary>
    Private Shared Function MonoField(ByVal objForm As Form, ByVal strName As String) As String
        ' The field is an instance, non-public one. Convert.ToString turns an enum value into its
        ' name, for example "Error".
        Return Convert.ToString(objForm.GetType().GetField(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(objForm))
    End Function
End Class
