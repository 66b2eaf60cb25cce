''' <summary>
''' Parses the lines of one Visual Basic source file into a FileInfo record and renders that record
''' as a text report. The record lists imports, classes, modules, variables, constants, structures,
''' enums with computed member values, and function, sub and property signatures split into name and
''' parameters. The constructor does all the work: mfnc_blnCheckFile walks the lines as a state
''' machine held in m_objStatus, and the Is* helpers both recognize a declaration and append it to
''' its array. mfnc_blnSort then swaps most lists for sorted copies, parsing procedure parameters on
''' the way. Result only reads the finished record.
''' </summary>
Public Class IsCheck
    ''' <summary>
    ''' Holds one structure: StructureName is its whole declaration line as trimmed, and
    ''' StructureDetail has one entry per body line, in source order, with runs of spaces collapsed
    ''' to one.
    ''' </summary>
    Public Structure StructureMember
        Public StructureName As String
        Public StructureDetail() As String
    End Structure
    ''' <summary>
    ''' EnumDetail and EnumValue are parallel arrays grown together by mfnc_blnCheckFile, so index k
    ''' gives a member's name and its computed value; Result prints them pairwise.
    ''' </summary>
    Public Structure EnumMember
        Public EnumName As String
        Public EnumDetail() As String
        Public EnumValue() As Integer
    End Structure
    ''' <summary>
    ''' Serves functions, subs and properties alike. ProcedureName first collects the whole
    ''' signature, with continuation lines joined. mfnc_objParameter later cuts the parameter text
    ''' out, leaving the name with empty parentheses plus any tail. It fills Parameter with the
    ''' trimmed parameters or a single no-parameter marker.
    ''' </summary>
    Public Structure ParameterInfo
        Public ProcedureName As String
        Public Parameter() As String
    End Structure
    ''' <summary>
    ''' Every array stays Nothing until its first entry and then grows by one slot per entry with
    ''' ReDim Preserve; Result tests for Nothing to leave a whole section out of the report.
    ''' </summary>
    Public Structure FileInfo
        Public FileName As String
        Public ImportsName() As String
        Public ClassName() As String
        Public ModuleName() As String
        Public VariableName() As String
        Public ConstantName() As String
        Public StructureValue() As StructureMember
        Public EnumValue() As EnumMember
        Public FunctionName() As ParameterInfo
        Public SubName() As ParameterInfo
        Public PropertyName() As ParameterInfo
    End Structure
    ''' <summary>
    ''' The *Name states mean a signature is still being continued with a trailing underscore; the
    ''' plain Function, Sub and Property states mean its body is being skipped.
    ''' </summary>
    Private Enum IsStatus
        IsNone
        IsClass
        IsModule
        IsFunction
        IsFunctionName
        IsSub
        IsSubName
        IsEnum
        IsStructure
        IsProperty
        IsPropertyName
    End Enum

    ''' <summary>
    ''' Filled only while the constructor runs and read afterwards by Result.
    ''' </summary>
    Private m_objFileInfo As FileInfo
    ''' <summary>
    ''' Carries the parse state from one line to the next, so each line is read in the context set
    ''' by the lines before it.
    ''' </summary>
    Private m_objStatus As IsStatus
    ''' <summary>
    ''' Value given to the last enum member read; IsEnum sets it to -1 on each new enum so that a
    ''' first member without "=" gets 0.
    ''' </summary>
    Private m_intEnumValue As Integer = 0

    ''' <summary>
    ''' Parses and sorts the whole input before returning. Each element of strValues is one source
    ''' line, and a line feed left in it is removed. Errors are caught inside mfnc_blnCheckFile and
    ''' its Boolean result is not kept. The object is therefore still built, holding whatever was
    ''' recorded before a failure.
    ''' </summary>
    Public Sub New(ByVal strFileName As String, ByVal strValues() As String)
        m_objFileInfo.FileName = strFileName
        m_objStatus = IsStatus.IsNone
        mfnc_blnCheckFile(strValues)
    End Sub

    ''' <summary>
    ''' Builds the report: a FileName line, then for each non-empty list a dashed separator, a
    ''' bracketed heading and one " ■ " line per entry. Structures, enums and procedures get "
    ''' &gt; " lines under them for their members or parameters. Sections appear in the fixed order
    ''' written here, independent of the order in which mfnc_blnSort processes the lists. Any
    ''' exception makes the result an empty string.
    ''' </summary>
    Public Function Result() As String
        Result = ""
        Try
            Dim strString As String
            Dim intI As Integer
            Dim intK As Integer
            strString = ""
            intI = 0
            intK = 0

            strString &= "[ FileName ] : " & m_objFileInfo.FileName & vbCrLf
            If Not m_objFileInfo.ImportsName Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Imports ]" & vbCrLf
                For intI = 0 To m_objFileInfo.ImportsName.Length - 1
                    strString &= " ■ " & m_objFileInfo.ImportsName(intI) & vbCrLf
                Next intI
            End If
            If Not m_objFileInfo.ClassName Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Class ]" & vbCrLf
                For intI = 0 To m_objFileInfo.ClassName.Length - 1
                    strString &= " ■ " & m_objFileInfo.ClassName(intI) & vbCrLf
                Next intI
            End If
            If Not m_objFileInfo.ModuleName Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Module ]" & vbCrLf
                For intI = 0 To m_objFileInfo.ModuleName.Length - 1
                    strString &= " ■ " & m_objFileInfo.ModuleName(intI) & vbCrLf
                Next intI
            End If
            If Not m_objFileInfo.VariableName Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Variable ]" & vbCrLf
                For intI = 0 To m_objFileInfo.VariableName.Length - 1
                    strString &= " ■ " & m_objFileInfo.VariableName(intI) & vbCrLf
                Next intI
            End If
            If Not m_objFileInfo.ConstantName Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Constant ]" & vbCrLf
                For intI = 0 To m_objFileInfo.ConstantName.Length - 1
                    strString &= " ■ " & m_objFileInfo.ConstantName(intI) & vbCrLf
                Next intI
            End If
            ' Member lines are printed as stored, one "   > " line each, in source order, since
            ' only the structures themselves are sorted.
            If Not m_objFileInfo.StructureValue Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Structure ]" & vbCrLf
                For intI = 0 To m_objFileInfo.StructureValue.Length - 1
                    strString &= " ■ " & m_objFileInfo.StructureValue(intI).StructureName & vbCrLf
                    If Not m_objFileInfo.StructureValue(intI).StructureDetail Is Nothing Then
                        For intK = 0 To m_objFileInfo.StructureValue(intI).StructureDetail.Length - 1
                            strString &= "   > " & m_objFileInfo.StructureValue(intI).StructureDetail(intK) & vbCrLf
                        Next intK
                    End If
                Next intI
            End If
            If Not m_objFileInfo.EnumValue Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Enum ]" & vbCrLf
                For intI = 0 To m_objFileInfo.EnumValue.Length - 1
                    strString &= " ■ " & m_objFileInfo.EnumValue(intI).EnumName & vbCrLf
                    ' A member prints as "name = value", for example "   > Blue = 2", reading both
                    ' parallel arrays at the same index.
                    If Not m_objFileInfo.EnumValue(intI).EnumDetail Is Nothing Then
                        For intK = 0 To m_objFileInfo.EnumValue(intI).EnumDetail.Length - 1
                            strString &= "   > " & m_objFileInfo.EnumValue(intI).EnumDetail(intK)
                            strString &= " = " & m_objFileInfo.EnumValue(intI).EnumValue(intK) & vbCrLf
                        Next intK
                    End If
                Next intI
            End If
            If Not m_objFileInfo.FunctionName Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Function ]" & vbCrLf
                For intI = 0 To m_objFileInfo.FunctionName.Length - 1
                    strString &= " ■ " & m_objFileInfo.FunctionName(intI).ProcedureName & vbCrLf
                    ' When mfnc_objParameter found no parameters, the marker is the single entry
                    ' and only the procedure line is printed; the Sub and Property sections below
                    ' follow the same rule.
                    If m_objFileInfo.FunctionName(intI).Parameter(0) <> "引数なし" Then
                        For intK = 0 To m_objFileInfo.FunctionName(intI).Parameter.Length - 1
                            strString &= "   > " & m_objFileInfo.FunctionName(intI).Parameter(intK) & vbCrLf
                        Next intK
                    End If
                Next intI
            End If
            If Not m_objFileInfo.SubName Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Sub ]" & vbCrLf
                For intI = 0 To m_objFileInfo.SubName.Length - 1
                    strString &= " ■ " & m_objFileInfo.SubName(intI).ProcedureName & vbCrLf
                    If m_objFileInfo.SubName(intI).Parameter(0) <> "引数なし" Then
                        For intK = 0 To m_objFileInfo.SubName(intI).Parameter.Length - 1
                            strString &= "   > " & m_objFileInfo.SubName(intI).Parameter(intK) & vbCrLf
                        Next intK
                    End If
                Next intI
            End If
            If Not m_objFileInfo.PropertyName Is Nothing Then
                strString &= "--------------------------------------------------------------------------------" & vbCrLf
                strString &= "[ Property ]" & vbCrLf
                For intI = 0 To m_objFileInfo.PropertyName.Length - 1
                    strString &= " ■ " & m_objFileInfo.PropertyName(intI).ProcedureName & vbCrLf
                    If m_objFileInfo.PropertyName(intI).Parameter(0) <> "引数なし" Then
                        For intK = 0 To m_objFileInfo.PropertyName(intI).Parameter.Length - 1
                            strString &= "   > " & m_objFileInfo.PropertyName(intI).Parameter(intK) & vbCrLf
                        Next intK
                    End If
                Next intI
            End If

            ' Assigned only once the text is complete, so a failure partway leaves the empty
            ' string set at the top rather than a partial report.
            Result = strString
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Drives the parse. Each line loses its line feed, is trimmed, and is cut at its first
    ''' apostrophe, with everything after it taken as a comment; lines left empty are skipped. The
    ''' rest go through the state machine, and after the last line mfnc_blnSort orders the lists.
    ''' Returns True only when both the loop and the sort finish. An exception ends the loop where
    ''' it happened and returns False.
    ''' </summary>
    Private Function mfnc_blnCheckFile(ByVal strValues() As String) As Boolean
        mfnc_blnCheckFile = False
        Try
            Dim strSplitLine() As String = Nothing
            Dim strLineString As String = ""
            Dim intIndexB As Integer = 0
            Dim intIndexN As Integer = 0
            Dim intI As Integer
            Dim strEnumDetail() As String
            ' Whether the current Function, Sub or Property has been confirmed to have a body. It
            ' is decided once, on the first line after the signature is complete, and cleared
            ' whenever the state is anything else.
            Dim blnBody As Boolean = False
            Dim objOpen() As ParameterInfo
            Dim strSignature As String

            For intI = 0 To strValues.Length - 1
                ' Example: "Dim n As Integer ' count" becomes "Dim n As Integer". A line that
                ' starts with an apostrophe leaves an empty first piece and is skipped.
                strSplitLine = strValues(intI).Replace(vbLf, "").Trim().Split("'")
                strLineString = strSplitLine(0).Trim()
                If strLineString.Length > 0 Then
                    ' The parser is a state machine. IsNone classifies declaration lines. The
                    ' other states consume the body of a Function, Sub, Property, Enum or
                    ' Structure, or the continuation lines of a signature, until the matching end
                    ' line. Declarations inside those bodies are therefore never recorded.
                    ' A declaration without a body has no end line: a MustOverride, Declare or
                    ' Delegate Function or Sub, or a Property whose next line opens no Get or Set,
                    ' such as an auto-implemented one. The first line after such a signature
                    ' closes it and is classified from IsNone.
                    If m_objStatus = IsStatus.IsFunction Or m_objStatus = IsStatus.IsSub Or m_objStatus = IsStatus.IsProperty Then
                        ' Once blnBody is True it stays True for the rest of the body, so the
                        ' check below runs only on the first line after a signature.
                        If blnBody = False Then
                            If m_objStatus = IsStatus.IsProperty Then
                                ' A space is put in front and everything from the first "(" on is
                                ' dropped. "Get", "Set(ByVal value As Integer)" and "Public Get"
                                ' therefore all end in " Get" or " Set". A line such as "Dim x As
                                ' Integer" does not match, so the property gets no body.
                                blnBody = (" " & strLineString.Split("(")(0).Trim()) Like "* [GS]et"
                            Else
                                ' The signature just opened is the last entry of its list. A
                                ' leading space is added so a modifier at the very start, as in
                                ' "Declare Function ...", still matches the space-delimited
                                ' search.
                                objOpen = If(m_objStatus = IsStatus.IsFunction, m_objFileInfo.FunctionName, m_objFileInfo.SubName)
                                strSignature = " " & objOpen(objOpen.Length - 1).ProcedureName
                                blnBody = InStr(strSignature, " MustOverride ") = 0 And InStr(strSignature, " Declare ") = 0 And InStr(strSignature, " Delegate ") = 0
                            End If
                            ' Changing the state before the Select Case below is what routes this
                            ' same line to the IsNone branch in this pass.
                            If blnBody = False Then m_objStatus = IsStatus.IsNone
                        End If
                    Else
                        blnBody = False
                    End If
                    Select Case m_objStatus
                        Case IsStatus.IsNone
                            ' The first test that claims a line wins, so the order matters.
                            ' "Private Const Max As Integer = 5" also contains "Private " but
                            ' lands among the constants because IsConstant runs before IsVariable.
                            ' A function line containing "Public " is claimed by IsFunction first.
                            ' Lines no test claims, such as "End Class" or "Inherits Form", are
                            ' ignored.
                            If IsImports(strLineString) = True Then
                            Else
                                If IsClass(strLineString) = True Then
                                ElseIf IsModule(strLineString) = True Then
                                ElseIf IsFunction(strLineString) = True Then
                                ElseIf IsSub(strLineString) = True Then
                                ElseIf IsProperty(strLineString) = True Then
                                ElseIf IsEnum(strLineString) = True Then
                                ElseIf IsStructure(strLineString) = True Then
                                ElseIf IsConstant(strLineString) = True Then
                                Else
                                    IsVariable(strLineString)
                                End If
                            End If
                        ' Body lines are skipped until one that starts with "End Function"; the
                        ' Sub branch below uses the same start-of-line rule.
                        Case IsStatus.IsFunction
                            If InStr(strLineString, "End Function") = 1 Then
                                m_objStatus = IsStatus.IsNone
                            End If
                        ' Joins continuation lines onto the signature begun by IsFunction.
                        ' Example: "Public Function F( _", "ByVal a As Integer, _" and "ByVal b As
                        ' Long) As Long" build "Public Function F(ByVal a As Integer, ByVal b As
                        ' Long) As Long". Each line ending in "_" loses only the underscore,
                        ' keeping the space before it as a separator. The first line without one
                        ' ends the signature and starts the body.
                        Case IsStatus.IsFunctionName
                            intIndexN = m_objFileInfo.FunctionName.Length - 1
                            If Mid(strLineString, strLineString.Length, 1) = "_" Then
                                m_objFileInfo.FunctionName(intIndexN).ProcedureName += Mid(strLineString, 1, strLineString.Length - 1)
                            Else
                                m_objFileInfo.FunctionName(intIndexN).ProcedureName += strLineString
                                m_objStatus = IsStatus.IsFunction
                            End If
                        Case IsStatus.IsSub
                            If InStr(strLineString, "End Sub") = 1 Then
                                m_objStatus = IsStatus.IsNone
                            End If
                        ' Same joining as the function branch above; the property branch below
                        ' differs only in the list it writes to and the body state it ends in.
                        Case IsStatus.IsSubName
                            intIndexN = m_objFileInfo.SubName.Length - 1
                            If Mid(strLineString, strLineString.Length, 1) = "_" Then
                                m_objFileInfo.SubName(intIndexN).ProcedureName += Mid(strLineString, 1, strLineString.Length - 1)
                            Else
                                m_objFileInfo.SubName(intIndexN).ProcedureName += strLineString
                                m_objStatus = IsStatus.IsSub
                            End If
                        Case IsStatus.IsPropertyName
                            intIndexN = m_objFileInfo.PropertyName.Length - 1
                            If Mid(strLineString, strLineString.Length, 1) = "_" Then
                                m_objFileInfo.PropertyName(intIndexN).ProcedureName += Mid(strLineString, 1, strLineString.Length - 1)
                            Else
                                m_objFileInfo.PropertyName(intIndexN).ProcedureName += strLineString
                                m_objStatus = IsStatus.IsProperty
                            End If
                        ' Unlike the Function and Sub branches, "End Property" closes the body
                        ' wherever it appears in the line, not only at its start.
                        Case IsStatus.IsProperty
                            If InStr(strLineString, "End Property") > 0 Then
                                m_objStatus = IsStatus.IsNone
                            End If
                        ' Each member line is reduced to space-separated tokens: "Red = 3" gives
                        ' "Red", "=", "3", while "Green" gives just "Green". The first token is
                        ' always stored as the member name.
                        Case IsStatus.IsEnum
                            If InStr(strLineString, "End Enum") = 0 Then
                                ' One Replace pass turns three spaces into two, so it repeats
                                ' until no double space remains; Split(" ") then yields no empty
                                ' tokens between words.
                                Do While InStr(strLineString, "  ") <> 0
                                    strLineString = strLineString.Replace("  ", " ")
                                Loop
                                strEnumDetail = strLineString.Trim().Split(" ")
                                ' Members always go to the enum opened last, the one IsEnum just
                                ' appended.
                                intIndexN = m_objFileInfo.EnumValue.Length - 1
                                ' Both arrays are created or grown in the same step so that a name
                                ' and its value always share an index.
                                If m_objFileInfo.EnumValue(intIndexN).EnumDetail Is Nothing Then
                                    ReDim m_objFileInfo.EnumValue(intIndexN).EnumDetail(0)
                                    ReDim m_objFileInfo.EnumValue(intIndexN).EnumValue(0)
                                Else
                                    intIndexB = m_objFileInfo.EnumValue(intIndexN).EnumDetail.Length
                                    ReDim Preserve m_objFileInfo.EnumValue(intIndexN).EnumDetail(intIndexB)
                                    ReDim Preserve m_objFileInfo.EnumValue(intIndexN).EnumValue(intIndexB)
                                End If
                                intIndexB = m_objFileInfo.EnumValue(intIndexN).EnumDetail.Length - 1
                                m_objFileInfo.EnumValue(intIndexN).EnumDetail(intIndexB) = strEnumDetail(0)
                                If strEnumDetail.Length > 2 Then
                                    ' Only the token right after "=" is read. Members without it
                                    ' count on from the previous value. Example: "A", "B = 5", "C"
                                    ' give 0, 5, 6, because IsEnum starts the count at -1. Val reads
                                    ' a token that is not a number, e.g. another member's name, as 0.
                                    m_intEnumValue = Val(strEnumDetail(2))
                                Else
                                    m_intEnumValue += 1
                                End If
                                m_objFileInfo.EnumValue(intIndexN).EnumValue(intIndexB) = m_intEnumValue
                            Else
                                ' m_intEnumValue keeps its last value here; IsEnum resets it when
                                ' the next enum opens.
                                m_objStatus = IsStatus.IsNone
                            End If
                        Case IsStatus.IsStructure
                            ' "End Structure" ends the body wherever it appears in the line. Every
                            ' other line until then, including any nested declaration, is stored
                            ' as a member line.
                            If InStr(strLineString, "End Structure") = 0 Then
                                ' Collapses runs of spaces as in the enum branch, so "Public  Name
                                ' As String" is stored as "Public Name As String".
                                Do While InStr(strLineString, "  ") <> 0
                                    strLineString = strLineString.Replace("  ", " ")
                                Loop
                                intIndexN = m_objFileInfo.StructureValue.Length - 1
                                If m_objFileInfo.StructureValue(intIndexN).StructureDetail Is Nothing Then
                                    ReDim m_objFileInfo.StructureValue(intIndexN).StructureDetail(0)
                                Else
                                    intIndexB = m_objFileInfo.StructureValue(intIndexN).StructureDetail.Length
                                    ReDim Preserve m_objFileInfo.StructureValue(intIndexN).StructureDetail(intIndexB)
                                End If
                                intIndexB = m_objFileInfo.StructureValue(intIndexN).StructureDetail.Length - 1
                                m_objFileInfo.StructureValue(intIndexN).StructureDetail(intIndexB) = strLineString
                            Else
                                m_objStatus = IsStatus.IsNone
                            End If
                        Case Else
                    End Select
                End If
            Next intI
            ' Reached only when every line was read without an exception.
            mfnc_blnCheckFile = mfnc_blnSort()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Replaces each list with an ordered copy, while ModuleName keeps source order. Function, sub
    ''' and property lists are ordered by their full signature text before mfnc_objSortProcedureInfo
    ''' splits off the parameters. The first exception ends the method with False, leaving later
    ''' lists as they were.
    ''' </summary>
    Private Function mfnc_blnSort() As Boolean
        mfnc_blnSort = False
        Try
            m_objFileInfo.ImportsName = mfnc_strSort(m_objFileInfo.ImportsName)
            m_objFileInfo.ClassName = mfnc_strSort(m_objFileInfo.ClassName)
            m_objFileInfo.StructureValue = mfnc_objSortStructure(m_objFileInfo.StructureValue)
            m_objFileInfo.EnumValue = mfnc_objSortEnum(m_objFileInfo.EnumValue)
            m_objFileInfo.VariableName = mfnc_strSort(m_objFileInfo.VariableName)
            m_objFileInfo.ConstantName = mfnc_strSort(m_objFileInfo.ConstantName)
            m_objFileInfo.FunctionName = mfnc_objSortProcedureInfo(m_objFileInfo.FunctionName)
            m_objFileInfo.SubName = mfnc_objSortProcedureInfo(m_objFileInfo.SubName)
            m_objFileInfo.PropertyName = mfnc_objSortProcedureInfo(m_objFileInfo.PropertyName)
            mfnc_blnSort = True
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Insertion sort into a new array. Each input string goes before the first buffered entry that
    ''' compares greater with the VB string operator, or at the end if none does, so equal strings
    ''' keep their input order. Stored copies drop the space before "(" and ")". Nothing in gives
    ''' Nothing out.
    ''' </summary>
    Private Function mfnc_strSort(ByVal strSortValue() As String) As String()
        mfnc_strSort = Nothing
        Try
            If Not strSortValue Is Nothing Then
                Dim strBuf() As String = Nothing
                Dim blnCheck As Boolean
                Dim intI, intX, intY As Integer

                blnCheck = False
                ReDim strBuf(0)
                For intI = 0 To strSortValue.Length - 1
                    If intI = 0 Then
                        strBuf(intI) = strSortValue(0).Replace(" (", "(").Replace(" )", ")")
                    Else
                        ' The buffer grows by one first, so the shift below has a free last slot
                        ' to move into.
                        ReDim Preserve strBuf(strBuf.Length)
                        blnCheck = False
                        For intX = 0 To strBuf.Length - 2
                            If strBuf(intX) > strSortValue(intI) Then
                                intY = 0
                                ' Example: the buffer holds "B", "D" plus a free slot, and the new
                                ' value is "C". "D" is the first greater entry, at intX = 1, so it
                                ' moves to slot 2. When the Step -1 loop ends intY is intX - 1,
                                ' here 0, and the increment below makes it 1, the slot "C" goes
                                ' into, giving "B", "C", "D".
                                For intY = strBuf.Length - 2 To intX Step -1
                                    strBuf(intY + 1) = strBuf(intY)
                                Next intY
                                intY += 1
                                strBuf(intY) = strSortValue(intI).Replace(" (", "(").Replace(" )", ")")

                                blnCheck = True
                                Exit For
                            End If
                        Next intX

                        ' No entry was greater, so the value takes the free last slot.
                        If blnCheck = False Then
                            strBuf(strBuf.Length - 1) = strSortValue(intI).Replace(" (", "(").Replace(" )", ")")
                        End If
                    End If
                Next intI

                mfnc_strSort = strBuf

            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Same insertion sort, keyed on StructureName; whole records move, so each structure keeps its
    ''' own member lines.
    ''' </summary>
    Private Function mfnc_objSortStructure(ByVal objStructureValue() As StructureMember) As StructureMember()
        mfnc_objSortStructure = Nothing
        Try
            If Not objStructureValue Is Nothing Then
                Dim objBuf() As StructureMember = Nothing
                Dim blnCheck As Boolean
                Dim intI, intX, intY As Integer

                blnCheck = False
                ReDim objBuf(0)
                For intI = 0 To objStructureValue.Length - 1
                    If intI = 0 Then
                        objBuf(intI) = objStructureValue(0)
                    Else
                        ReDim Preserve objBuf(objBuf.Length)
                        blnCheck = False
                        For intX = 0 To objBuf.Length - 2
                            If objBuf(intX).StructureName > objStructureValue(intI).StructureName Then
                                intY = 0
                                For intY = objBuf.Length - 2 To intX Step -1
                                    objBuf(intY + 1) = objBuf(intY)
                                Next intY
                                intY += 1
                                objBuf(intY) = objStructureValue(intI)

                                blnCheck = True
                                Exit For
                            End If
                        Next intX

                        If blnCheck = False Then objBuf(objBuf.Length - 1) = objStructureValue(intI)
                    End If
                Next intI

                mfnc_objSortStructure = objBuf

            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Same insertion sort keyed on ProcedureName, then each entry is passed through
    ''' mfnc_objParameter to split its signature. Any exception returns Nothing, which drops the
    ''' whole section from the report.
    ''' </summary>
    Private Function mfnc_objSortProcedureInfo(ByVal objProcedureValue() As ParameterInfo) As ParameterInfo()
        mfnc_objSortProcedureInfo = Nothing
        Try
            If Not objProcedureValue Is Nothing Then
                Dim objBuf() As ParameterInfo = Nothing
                Dim blnCheck As Boolean
                Dim intI, intX, intY, intZ As Integer

                blnCheck = False
                ReDim objBuf(0)
                For intI = 0 To objProcedureValue.Length - 1
                    If intI = 0 Then
                        objBuf(intI) = objProcedureValue(0)
                    Else
                        ReDim Preserve objBuf(objBuf.Length)
                        blnCheck = False
                        For intX = 0 To objBuf.Length - 2
                            If objBuf(intX).ProcedureName > objProcedureValue(intI).ProcedureName Then
                                intY = 0
                                For intY = objBuf.Length - 2 To intX Step -1
                                    objBuf(intY + 1) = objBuf(intY)
                                Next intY
                                intY += 1
                                objBuf(intY) = objProcedureValue(intI)

                                blnCheck = True
                                Exit For
                            End If
                        Next intX

                        If blnCheck = False Then objBuf(objBuf.Length - 1) = objProcedureValue(intI)
                    End If
                Next intI

                ReDim mfnc_objSortProcedureInfo(objProcedureValue.Length - 1)
                ' Runs after sorting, so parsing does not change the order, which was decided on
                ' the whole signature.
                For intZ = 0 To objProcedureValue.Length - 1
                    objBuf(intZ) = mfnc_objParameter(objBuf(intZ))
                Next intZ
                mfnc_objSortProcedureInfo = objBuf

            End If
        Catch ex As Exception
            mfnc_objSortProcedureInfo = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Splits one joined signature into a name with empty parentheses and a list of parameter
    ''' texts, using the matched parentheses found below. The result is what Result prints under the
    ''' Function, Sub and Property headings.
    ''' </summary>
    Private Function mfnc_objParameter(ByVal objProcedureValue As ParameterInfo) As ParameterInfo
        mfnc_objParameter = Nothing
        Try
            Dim intB As Integer
            Dim intA As Integer
            Dim strString As String
            strString = objProcedureValue.ProcedureName
            ' Stays 0 when the signature has no "(" at all.
            intA = InStr(strString, "(")
            ' A "(" after " As " opens a type such as "As List(Of String)", not a parameter list.
            If InStr(Mid(strString, 1, intA), " As ") > 0 Then intA = 0
            ' intB is the ")" that closes the list opened at intA, found by counting the pairs
            ' nested in it, so neither "x() As Integer" inside it nor a return type such as "As
            ' Byte()" or "As List(Of String)" after it is taken for its end. It stays 0 when there
            ' is no list or the list is not closed on this line.
            If intA > 0 Then
                Dim intC As Integer
                Dim intDepth As Integer = 0
                For intC = intA To strString.Length
                    If Mid(strString, intC, 1) = "(" Then intDepth += 1
                    If Mid(strString, intC, 1) = ")" Then intDepth -= 1
                    If intDepth = 0 Then
                        intB = intC
                        Exit For
                    End If
                Next intC
            End If

            ' Three shapes are told apart. A list that closes at the end of the text has no return
            ' type after it. A Property with no "(" before its last two characters has no list.
            ' Anything else has a return type or a Handles clause after the closing parenthesis.
            Try
                '引数あり
                If intB = strString.Length Then
                    ' Example: "Public Sub Run(ByVal a As Integer, ByVal b As String)" closes at
                    ' its last character. It gives the name "Public Sub Run()" and the pieces
                    ' "ByVal a As Integer" and " ByVal b As String". "Public Sub Run()" gives one
                    ' empty piece.
                    objProcedureValue.ProcedureName = Mid(strString, 1, intA) & ")"
                    objProcedureValue.Parameter = Mid(strString, intA + 1, strString.Length - intA - 1).Split(",")

                ElseIf InStr(Mid(strString, 1, strString.Length - 2), "(") = 0 And
                    InStr(strString, " Property ") > 0 Then
                    ' Example: "Public Property Data As Byte()" has its only "(" in the last two
                    ' characters, and the " As " check above has already cleared intA. The whole
                    ' line therefore stays the name, and the marker is the only parameter.
                    objProcedureValue.ProcedureName = strString
                    ReDim objProcedureValue.Parameter(0)
                    objProcedureValue.Parameter(0) = "引数なし"

                Else
                    ' Example: "Public Function F(ByVal x As Integer) As Long" keeps "Public
                    ' Function F(" and appends ") As Long" from intB on. This gives "Public
                    ' Function F() As Long" with the single piece "ByVal x As Integer".
                    objProcedureValue.ProcedureName = Mid(strString, 1, intA) & Mid(strString, intB)
                    objProcedureValue.Parameter = Mid(strString, intA + 1, intB - intA - 1).Split(",")
                End If
            Catch ex As Exception
            End Try

            ' Parameter is still Nothing only when parsing above threw, for example on a
            ' declaration with no parameter list, or one not closed on its line, where intB is 0
            ' and Mid rejects it. The entry then keeps its name and gets no parameter rows.
            If objProcedureValue.Parameter Is Nothing Then objProcedureValue.Parameter = New String() {""}
            If Not objProcedureValue.Parameter Is Nothing Then
                Dim intI As Integer

                ' Trimming removes the space Split leaves after each comma, e.g. " ByVal b As
                ' String" becomes "ByVal b As String".
                For intI = 0 To objProcedureValue.Parameter.Length - 1
                    objProcedureValue.Parameter(intI) = objProcedureValue.Parameter(intI).Trim()
                Next intI

                ' An empty first piece, as from "()", becomes the marker that Result checks before
                ' printing parameter lines.
                If objProcedureValue.Parameter(0) = "" Then objProcedureValue.Parameter(0) = "引数なし"
                mfnc_objParameter = objProcedureValue
            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Same insertion sort keyed on EnumName; each record moves together with its parallel name and
    ''' value arrays, and members stay in source order.
    ''' </summary>
    Private Function mfnc_objSortEnum(ByVal objEnumValue() As EnumMember) As EnumMember()
        mfnc_objSortEnum = Nothing
        Try
            If Not objEnumValue Is Nothing Then
                Dim objBuf() As EnumMember = Nothing
                Dim blnCheck As Boolean
                Dim intI, intX, intY As Integer

                blnCheck = False
                ReDim objBuf(0)
                For intI = 0 To objEnumValue.Length - 1
                    If intI = 0 Then
                        objBuf(intI) = objEnumValue(0)
                    Else
                        ReDim Preserve objBuf(objBuf.Length)
                        blnCheck = False
                        For intX = 0 To objBuf.Length - 2
                            If objBuf(intX).EnumName > objEnumValue(intI).EnumName Then
                                intY = 0
                                For intY = objBuf.Length - 2 To intX Step -1
                                    objBuf(intY + 1) = objBuf(intY)
                                Next intY
                                intY += 1
                                objBuf(intY) = objEnumValue(intI)

                                blnCheck = True
                                Exit For
                            End If
                        Next intX

                        If blnCheck = False Then objBuf(objBuf.Length - 1) = objEnumValue(intI)
                    End If
                Next intI

                mfnc_objSortEnum = objBuf
            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Claims only lines that begin with "Imports " and stores the whole line.
    ''' </summary>
    Private Function IsImports(ByVal strLineString As String) As Boolean
        IsImports = False
        Try
            If InStr(strLineString, "Imports ") = 1 Then
                If m_objFileInfo.ImportsName Is Nothing Then
                    ReDim m_objFileInfo.ImportsName(0)
                Else
                    ReDim Preserve m_objFileInfo.ImportsName(m_objFileInfo.ImportsName.Length)
                End If

                m_objFileInfo.ImportsName(m_objFileInfo.ImportsName.Length - 1) = strLineString

                IsImports = True
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Claims a line containing " Class " unless that text appears wrapped in double quotes, and
    ''' records the whole line when it has no "End Class". The returned flag means the line was
    ''' claimed, which stops the later tests in mfnc_blnCheckFile. The parse state is not changed,
    ''' so the class body is read as further declarations.
    ''' </summary>
    Private Function IsClass(ByVal strLineString As String) As Boolean
        Dim blnFlag As Boolean = False
        IsClass = False
        Try
            If InStr(strLineString, " Class ") > 0 And InStr(strLineString, """ Class """) = 0 Then
                IsClass = False
                If InStr(strLineString, "End Class") = 0 Then IsClass = True
                If IsClass = True Then
                    If m_objFileInfo.ClassName Is Nothing Then
                        ReDim m_objFileInfo.ClassName(0)
                    Else
                        ReDim Preserve m_objFileInfo.ClassName(m_objFileInfo.ClassName.Length)
                    End If
                    m_objFileInfo.ClassName(m_objFileInfo.ClassName.Length - 1) = strLineString
                End If

                blnFlag = True
            End If
        Catch ex As Exception

        End Try
        Return blnFlag
    End Function
    ''' <summary>
    ''' Same rule as IsClass, applied to " Module " and "End Module".
    ''' </summary>
    Private Function IsModule(ByVal strLineString As String) As Boolean
        Dim blnFlag As Boolean = False
        IsModule = False
        Try
            If InStr(strLineString, " Module ") > 0 And InStr(strLineString, """ Module """) = 0 Then
                IsModule = False
                If InStr(strLineString, "End Module") = 0 Then IsModule = True
                If IsModule = True Then
                    If m_objFileInfo.ModuleName Is Nothing Then
                        ReDim m_objFileInfo.ModuleName(0)
                    Else
                        ReDim Preserve m_objFileInfo.ModuleName(m_objFileInfo.ModuleName.Length)
                    End If
                    m_objFileInfo.ModuleName(m_objFileInfo.ModuleName.Length - 1) = strLineString
                End If

                blnFlag = True
            End If
        Catch ex As Exception

        End Try
        Return blnFlag
    End Function
    ''' <summary>
    ''' Catch-all for lines no earlier test claimed. A line containing "Public ", "Friend ",
    ''' "Private " or "Dim " anywhere is recorded whole, unless the word appears as quoted text such
    ''' as "Public ". For example "Public Event Changed()" lands here. The Select Case records
    ''' nothing while a body, structure or signature continuation is being read.
    ''' </summary>
    Private Function IsVariable(ByVal strLineString As String) As Boolean
        Dim blnFlag As Boolean = False
        IsVariable = False
        Try
            Select Case m_objStatus
                Case IsStatus.IsFunction, _
                    IsStatus.IsFunctionName, _
                    IsStatus.IsSub, _
                    IsStatus.IsSubName, _
                    IsStatus.IsStructure, _
                    IsStatus.IsProperty
                    'Variableとはみなされない
                Case Else
                    If (InStr(strLineString, "Public ") > 0 And InStr(strLineString, """Public """) = 0) Or
                        (InStr(strLineString, "Friend ") > 0 And InStr(strLineString, """Friend """) = 0) Or
                        (InStr(strLineString, "Private ") > 0 And InStr(strLineString, """Private """) = 0) Or
                        (InStr(strLineString, "Dim ") > 0 And InStr(strLineString, """Dim """) = 0) Then
                        If m_objFileInfo.VariableName Is Nothing Then
                            ReDim m_objFileInfo.VariableName(0)
                        Else
                            ReDim Preserve m_objFileInfo.VariableName(m_objFileInfo.VariableName.Length)
                        End If
                        m_objFileInfo.VariableName(m_objFileInfo.VariableName.Length - 1) = strLineString
                        blnFlag = True
                    End If
            End Select
        Catch ex As Exception

        End Try
        Return blnFlag
    End Function
    ''' <summary>
    ''' Claims any line containing " Const ", unless it appears as quoted text, and records the
    ''' whole line.
    ''' </summary>
    Private Function IsConstant(ByVal strLineString As String) As Boolean
        Dim blnFlag As Boolean = False
        IsConstant = False
        Try
            If InStr(strLineString, " Const ") > 0 And InStr(strLineString, """ Const """) = 0 Then
                If m_objFileInfo.ConstantName Is Nothing Then
                    ReDim m_objFileInfo.ConstantName(0)
                Else
                    ReDim Preserve m_objFileInfo.ConstantName(m_objFileInfo.ConstantName.Length)
                End If
                m_objFileInfo.ConstantName(m_objFileInfo.ConstantName.Length - 1) = strLineString
                blnFlag = True
            End If
        Catch ex As Exception

        End Try
        Return blnFlag
    End Function
    ''' <summary>
    ''' Claims a line containing " Function ". A new entry is opened unless the line contains "End
    ''' Function", which instead sets IsNone. A line ending in "_" starts the IsFunctionName
    ''' continuation: "( _" loses its last two characters, keeping "(", while any other ending loses
    ''' only the underscore. Otherwise the whole line is the signature and the body state begins.
    ''' </summary>
    Private Function IsFunction(ByVal strLineString As String) As Boolean
        Dim blnFlag As Boolean = False
        IsFunction = False
        Try
            If InStr(strLineString, " Function ") > 0 And InStr(strLineString, """ Function """) = 0 Then
                IsFunction = False
                If InStr(strLineString, "End Function") = 0 Then
                    IsFunction = True
                Else
                    m_objStatus = IsStatus.IsNone
                End If
                If IsFunction = True Then
                    If m_objFileInfo.FunctionName Is Nothing Then
                        ReDim m_objFileInfo.FunctionName(0)
                    Else
                        ReDim Preserve m_objFileInfo.FunctionName(m_objFileInfo.FunctionName.Length)
                    End If
                    If Mid(strLineString, strLineString.Length, 1) = "_" Then
                        m_objStatus = IsStatus.IsFunctionName
                        If Mid(strLineString, strLineString.Length - 2, 3) = "( _" Then
                            m_objFileInfo.FunctionName(m_objFileInfo.FunctionName.Length - 1).ProcedureName = Mid(strLineString, 1, strLineString.Length - 2)
                        Else
                            m_objFileInfo.FunctionName(m_objFileInfo.FunctionName.Length - 1).ProcedureName = Mid(strLineString, 1, strLineString.Length - 1)
                        End If
                    Else
                        m_objStatus = IsStatus.IsFunction
                        m_objFileInfo.FunctionName(m_objFileInfo.FunctionName.Length - 1).ProcedureName = strLineString
                    End If

                End If
                blnFlag = True
            End If
        Catch ex As Exception

        End Try
        Return blnFlag
    End Function
    ''' <summary>
    ''' Same rule as IsFunction for " Sub " lines, continuing in IsSubName and skipping the body in
    ''' IsSub.
    ''' </summary>
    Private Function IsSub(ByVal strLineString As String) As Boolean
        Dim blnFlag As Boolean = False
        IsSub = False
        Try
            If InStr(strLineString, " Sub ") > 0 And InStr(strLineString, """ Sub """) = 0 Then
                IsSub = False
                If InStr(strLineString, "End Sub") = 0 Then
                    IsSub = True
                Else
                    m_objStatus = IsStatus.IsNone
                End If
                If IsSub = True Then
                    If m_objFileInfo.SubName Is Nothing Then
                        ReDim m_objFileInfo.SubName(0)
                    Else
                        ReDim Preserve m_objFileInfo.SubName(m_objFileInfo.SubName.Length)
                    End If
                    If Mid(strLineString, strLineString.Length, 1) = "_" Then
                        m_objStatus = IsStatus.IsSubName
                        If Mid(strLineString, strLineString.Length - 2, 3) = "( _" Then
                            m_objFileInfo.SubName(m_objFileInfo.SubName.Length - 1).ProcedureName = Mid(strLineString, 1, strLineString.Length - 2)
                        Else
                            m_objFileInfo.SubName(m_objFileInfo.SubName.Length - 1).ProcedureName = Mid(strLineString, 1, strLineString.Length - 1)
                        End If
                    Else
                        m_objStatus = IsStatus.IsSub
                        m_objFileInfo.SubName(m_objFileInfo.SubName.Length - 1).ProcedureName = strLineString
                    End If
                End If
                blnFlag = True
            End If
        Catch ex As Exception

        End Try
        Return blnFlag
    End Function
    ''' <summary>
    ''' Like IsFunction for " Property " lines. The state becomes IsProperty, or IsPropertyName for
    ''' a continued signature. Whether a Get or Set follows is checked on the next line by
    ''' mfnc_blnCheckFile.
    ''' </summary>
    Private Function IsProperty(ByVal strLineString As String) As Boolean
        Dim blnFlag As Boolean = False
        IsProperty = False
        Try
            If InStr(strLineString, " Property ") > 0 And InStr(strLineString, """ Property """) = 0 Then
                IsProperty = False
                If InStr(strLineString, "End Property") = 0 Then
                    IsProperty = True
                    m_objStatus = IsStatus.IsProperty
                Else
                    m_objStatus = IsStatus.IsNone
                End If
                If IsProperty = True Then
                    If m_objFileInfo.PropertyName Is Nothing Then
                        ReDim m_objFileInfo.PropertyName(0)
                    Else
                        ReDim Preserve m_objFileInfo.PropertyName(m_objFileInfo.PropertyName.Length)
                    End If
                End If
                If Mid(strLineString, strLineString.Length, 1) = "_" Then
                    m_objStatus = IsStatus.IsPropertyName
                    If Mid(strLineString, strLineString.Length - 2, 3) = "( _" Then
                        m_objFileInfo.PropertyName(m_objFileInfo.PropertyName.Length - 1).ProcedureName = Mid(strLineString, 1, strLineString.Length - 2)
                    Else
                        m_objFileInfo.PropertyName(m_objFileInfo.PropertyName.Length - 1).ProcedureName = Mid(strLineString, 1, strLineString.Length - 1)
                    End If
                Else
                    m_objStatus = IsStatus.IsProperty
                    m_objFileInfo.PropertyName(m_objFileInfo.PropertyName.Length - 1).ProcedureName = strLineString
                End If
                blnFlag = True
            End If
        Catch ex As Exception

        End Try
        Return blnFlag
    End Function
    ''' <summary>
    ''' Claims a line containing " Enum ". Unless it contains "End Enum", it appends a record named
    ''' by the whole line, enters IsEnum so following lines are read as members, and resets the
    ''' implicit counter to -1. A line containing "End Enum" only sets IsNone.
    ''' </summary>
    Private Function IsEnum(ByVal strLineString As String) As Boolean
        Dim blnFlag As Boolean = False, blnOpenFlag As Boolean = False, blnStatusFlag As Boolean = False
        IsEnum = False
        Try
            If InStr(strLineString, " Enum ") > 0 And InStr(strLineString, """ Enum """) = 0 Then
                blnOpenFlag = False
                If InStr(strLineString, "End Enum") = 0 Then
                    blnOpenFlag = True
                Else
                    blnStatusFlag = True
                End If
                If blnOpenFlag = True Then
                    If m_objFileInfo.EnumValue Is Nothing Then
                        ReDim m_objFileInfo.EnumValue(0)
                    Else
                        ReDim Preserve m_objFileInfo.EnumValue(m_objFileInfo.EnumValue.Length)
                    End If
                    m_objFileInfo.EnumValue(m_objFileInfo.EnumValue.Length - 1).EnumName = strLineString
                    m_objStatus = IsStatus.IsEnum

                    m_intEnumValue = -1
                End If
                If blnStatusFlag = True Then m_objStatus = IsStatus.IsNone
                blnFlag = True
            End If
        Catch ex As Exception

        End Try
        Return blnFlag
    End Function
    ''' <summary>
    ''' Claims a line containing " Structure ". Unless it contains "End Structure", it appends a
    ''' record named by the whole line and enters IsStructure, so the following lines become its
    ''' members.
    ''' </summary>
    Private Function IsStructure(ByVal strLineString As String) As Boolean
        Dim blnFlag As Boolean = False
        IsStructure = False
        Try
            If InStr(strLineString, " Structure ") > 0 And InStr(strLineString, """ Structure """) = 0 Then
                IsStructure = False
                If InStr(strLineString, "End Structure") = 0 Then
                    IsStructure = True
                End If
                If IsStructure = True Then
                    If m_objFileInfo.StructureValue Is Nothing Then
                        ReDim m_objFileInfo.StructureValue(0)
                    Else
                        ReDim Preserve m_objFileInfo.StructureValue(m_objFileInfo.StructureValue.Length)
                    End If
                    m_objFileInfo.StructureValue(m_objFileInfo.StructureValue.Length - 1).StructureName = strLineString
                    m_objStatus = IsStatus.IsStructure
                End If
                blnFlag = True
            End If
        Catch ex As Exception

        End Try
        Return blnFlag
    End Function
End Class
