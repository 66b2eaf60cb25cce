Imports Xunit

''' <summary>
''' IsCheck's report, fed as the form feeds it: CRLF text split on CR.
''' </summary>
Public Class IsCheckTests
    ''' <summary>
    ''' There are 80 dashes plus CRLF; this line appears before every section after the FileName
    ''' header.
    ''' </summary>
    Private Shared ReadOnly Line As String = New String("-"c, 80) & vbCrLf

    ''' <summary>
    ''' The lines are joined with CRLF and then split on CR, so each element after the first starts
    ''' with LF. For example, "A","B" gives "A" and LF+"B", which is the input IsCheck receives from
    ''' the form.
    ''' </summary>
    Private Shared Function Report(ByVal ParamArray strLines() As String) As String
        Return New ZenvaVex.IsCheck("Sample.vb", String.Join(vbCrLf, strLines).Split(vbCr)).Result()
    End Function

    ''' <summary>
    ''' Every expected line, the last one included, ends with CRLF.
    ''' </summary>
    Private Shared Function Lines(ByVal ParamArray strLines() As String) As String
        Return String.Join(vbCrLf, strLines) & vbCrLf
    End Function

    <Fact>
    Public Sub Result_ListsEveryKindOfDeclaration()
        Dim strReport As String = Report(
            "Imports System.Text",
            "Imports System.IO",
            "Public Module Tools",
            "    Public Const MAX_COUNT As Integer = 10 ' 上限",
            "    Private m_strName As String",
            "    Public Enum Colour",
            "        Red",
            "        Green = 5",
            "        Blue",
            "        Default = Red",
            "    End Enum",
            "    Public Structure Point",
            "        Public X As Integer",
            "        Public   Y As Integer",
            "    End Structure",
            "    Public Function Join(ByVal a As String, _",
            "                         ByVal b As String) As String",
            "        Dim strInner As String = a & b",
            "        Return strInner",
            "    End Function",
            "    Public Sub Clear( _",
            "        ByVal blnAll As Boolean)",
            "    End Sub",
            "    Public ReadOnly Property Item(ByVal index As Integer, _",
            "                                 ByVal name As String) As String",
            "        Get",
            "            Dim strValue As String = name",
            "            Return strValue",
            "        End Get",
            "    End Property",
            "    Public Sub Done()",
            "    End Sub",
            "End Module",
            "Public Class Holder",
            "End Class")
        ' The sections come in a fixed order, and only those with entries appear. Within a
        ' section, entries are sorted, so System.IO comes before System.Text. The trailing comment
        ' is dropped from the constant, and the Dim lines inside members are not listed. For the
        ' enum, Blue follows Green=5 as 6, and "Default = Red" gives 0. Runs of spaces become
        ' single spaces. Lines ending in " _" are joined, and their parameters are moved from the
        ' parentheses into "   >" lines.
        Assert.Equal(Lines("[ FileName ] : Sample.vb") &
            Line & Lines("[ Imports ]", " ■ Imports System.IO", " ■ Imports System.Text") &
            Line & Lines("[ Class ]", " ■ Public Class Holder") &
            Line & Lines("[ Module ]", " ■ Public Module Tools") &
            Line & Lines("[ Variable ]", " ■ Private m_strName As String") &
            Line & Lines("[ Constant ]", " ■ Public Const MAX_COUNT As Integer = 10") &
            Line & Lines("[ Structure ]", " ■ Public Structure Point", "   > Public X As Integer", "   > Public Y As Integer") &
            Line & Lines("[ Enum ]", " ■ Public Enum Colour", "   > Red = 0", "   > Green = 5", "   > Blue = 6", "   > Default = 0") &
            Line & Lines("[ Function ]", " ■ Public Function Join() As String", "   > ByVal a As String", "   > ByVal b As String") &
            Line & Lines("[ Sub ]", " ■ Public Sub Clear()", "   > ByVal blnAll As Boolean", " ■ Public Sub Done()") &
            Line & Lines("[ Property ]", " ■ Public ReadOnly Property Item() As String", "   > ByVal index As Integer", "   > ByVal name As String"),
            strReport)
    End Sub

    <Fact>
    Public Sub Result_SortsWholeLinesAndTightensEveryEntry()
        Dim strReport As String = Report(
            "Public Class Sorting",
            "    Public b_list As New List (Of String)",
            "    Private a_name As String",
            "    Public c_list As New List (Of Integer )",
            "    Public Sub Beta()",
            "    End Sub",
            "    Private Sub Alpha()",
            "    End Sub",
            "End Class")
        ' The sort compares whole lines, so "Private a_name" comes before "Public b_list" ("Pr" is
        ' less than "Pu"). The spaces in "List (Of String)" and "Integer )" are removed.
        Assert.Equal(Lines("[ FileName ] : Sample.vb") &
            Line & Lines("[ Class ]", " ■ Public Class Sorting") &
            Line & Lines("[ Variable ]", " ■ Private a_name As String", " ■ Public b_list As New List(Of String)", " ■ Public c_list As New List(Of Integer)") &
            Line & Lines("[ Sub ]", " ■ Private Sub Alpha()", " ■ Public Sub Beta()"),
            strReport)
    End Sub

    <Fact>
    Public Sub Result_SplitsEachShapeOfSignature()
        Dim strReport As String = Report(
            "Public Class Shapes",
            "    Public Property Name As String",
            "    Public Property Items As List(Of String)",
            "    Public Delegate Sub Handler(ByVal s As Object)",
            "    Public MustOverride Function Area() As Double",
            "    Public Sub Main",
            "    End Sub",
            "    Public Sub Wide(ByVal a As Integer,",
            "                    ByVal b As Integer)",
            "    End Sub",
            "    Public ReadOnly Property Count As Integer",
            "        Get",
            "            Return 0",
            "        End Get",
            "    End Property",
            "    Public Function Bytes(ByVal intSize As Integer) As Byte()",
            "    End Function",
            "    Public Function Names(ByVal a() As Integer) As List(Of String)",
            "    End Function",
            "    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load",
            "    End Sub",
            "    Public Sub Empty()",
            "    End Sub",
            "    Private m_intLast As Integer",
            "End Class")
        ' Properties without parentheses, "Sub Main" and the Handles clause stay as written. The
        ' Delegate Sub is listed under Sub, and the MustOverride Function under Function, each
        ' sorted by its whole line. Wide continues without " _", so only its first line is listed
        ' and no parameters are split out. The return types "Byte()" and "List(Of String)" and the
        ' parameter "a()" survive the split.
        Assert.Equal(Lines("[ FileName ] : Sample.vb") &
            Line & Lines("[ Class ]", " ■ Public Class Shapes") &
            Line & Lines("[ Variable ]", " ■ Private m_intLast As Integer") &
            Line & Lines("[ Function ]", " ■ Public Function Bytes() As Byte()", "   > ByVal intSize As Integer",
                         " ■ Public Function Names() As List(Of String)", "   > ByVal a() As Integer", " ■ Public MustOverride Function Area() As Double") &
            Line & Lines("[ Sub ]", " ■ Private Sub Form_Load() Handles MyBase.Load", "   > ByVal sender As Object", "   > ByVal e As EventArgs",
                         " ■ Public Delegate Sub Handler()", "   > ByVal s As Object", " ■ Public Sub Empty()", " ■ Public Sub Main", " ■ Public Sub Wide(ByVal a As Integer,") &
            Line & Lines("[ Property ]", " ■ Public Property Items As List(Of String)", " ■ Public Property Name As String", " ■ Public ReadOnly Property Count As Integer"),
            strReport)
    End Sub
End Class
