Option Compare Text
Imports System.Text
Namespace LanreTec
''' <summary>
''' Reads JSON text set through JSONStr into objects, arrays and values, and writes it back from
''' ToString.
''' </summary>
Public Class JSON
    ''' <summary>
    ''' Each parsed value's kind. Number and Boolean values keep their raw token in
    ''' JSONValue.Strings, and ToString writes that token back unquoted.
    ''' </summary>
    Public Enum JSONTYPE
        [Object]
        Array
        [String]
        Number
        [Boolean]
        Null
    End Enum

    ''' <summary>
    ''' The root value; JSONAry is its object (empty when the root is not an object).
    ''' </summary>
    Public Q As New JSONValue
    ''' <summary>
    ''' Text and Pos are the parser's shared cursor. SkipSpace, Expect, ReadValue and ReadString all
    ''' read Text at Pos and move Pos forward, so each one leaves Pos just past what it consumed.
    ''' </summary>
    Private Text As String
    Private Pos As Integer

    Public Property JSONStr As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
            ' Pos goes back to 0 so that a second assignment parses the new text from its start.
            ' Only the first value is read, and any text after it stays unread. If parsing throws,
            ' Text holds the new string but Q keeps its old value.
            Pos = 0
            Q = ReadValue()
        End Set
    End Property

    Public ReadOnly Property JSONAry As JSONObject
        Get
            ' When the root is not an object, Q.Objects is the empty JSONObject every JSONValue
            ' starts with. Callers then see zero keys instead of Nothing.
            Return Q.Objects
        End Get
    End Property

    Public Class JSONValue
        ''' <summary>
        ''' Objects and Arrays always exist, whatever the Type, so reading .Objects on a string or
        ''' number value gives an empty object rather than a null reference.
        ''' </summary>
        Public Type As JSONTYPE = JSONTYPE.Null
        Public Strings As String = ""
        Public Objects As New JSONObject
        Public Arrays As New JSONArray
        Public Overrides Function ToString() As String
            Select Case Type
                Case JSONTYPE.Object : Return Objects.ToString
                Case JSONTYPE.Array : Return Arrays.ToString
                Case JSONTYPE.String : Return Quote(Strings)
                Case JSONTYPE.Null : Return "null"
                ' Number and Boolean land here and come back exactly as read, so a Number read as
                ' "1.5e3" is written as 1.5e3.
                Case Else : Return Strings
            End Select
        End Function
    End Class

    Public Class JSONObject
        ''' <summary>
        ''' Strings and Values are parallel arrays: key i belongs to value i. Duplicate keys are all
        ''' kept in their original order.
        ''' </summary>
        Public Strings() As String = {}
        Public Values() As JSONValue = {}
        ''' <summary>
        ''' The value of the first key that matches; throws when there is none.
        ''' </summary>
        Public Function GetValue(ByVal Key As String, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As JSONValue
            For i As Integer = 0 To Strings.Length - 1
                ' The default CompareMethod.Binary is case-sensitive even under Option Compare
                ' Text. Pass CompareMethod.Text to ignore case.
                If StrComp(Strings(i), Key, Compare) = 0 Then Return Values(i)
            Next
            Throw New KeyNotFoundException(Key)
        End Function
        Public Overrides Function ToString() As String
            Dim S As New StringBuilder("{")
            For i As Integer = 0 To Strings.Length - 1
                If i > 0 Then S.Append(", ")
                S.Append(Quote(Strings(i))).Append(": ").Append(Values(i).ToString)
            Next
            Return S.Append("}").ToString
        End Function
    End Class

    Public Class JSONArray
        Public Values() As JSONValue = {}
        ''' <summary>
        ''' The first object of the array whose Key holds Value; Nothing when none does.
        ''' </summary>
        Public Function GetObject(ByVal Key As String, ByVal Value As String, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As JSONObject
            For Each V In Values
                For i As Integer = 0 To V.Objects.Strings.Length - 1
                    ' This compares the raw Strings of the member, so {"id": 5} matches Value "5",
                    ' and a null member matches "". Elements that are not objects have no keys and
                    ' are passed over.
                    If StrComp(V.Objects.Strings(i), Key, Compare) = 0 AndAlso StrComp(V.Objects.Values(i).Strings, Value, Compare) = 0 Then Return V.Objects
                Next
            Next
            Return Nothing
        End Function
        Public Overrides Function ToString() As String
            Return "[" & String.Join(", ", Values.Select(Function(V) V.ToString)) & "]"
        End Function
    End Class

    Private Shared Function Quote(ByVal S As String) As String
        Dim B As New StringBuilder("""")
        For Each C As Char In S
            Select Case C
                Case """"c : B.Append("\""")
                Case "\"c : B.Append("\\")
                Case vbLf : B.Append("\n")
                Case vbCr : B.Append("\r")
                Case vbTab : B.Append("\t")
                Case Else
                    If AscW(C) < 32 Then B.Append("\u" & AscW(C).ToString("x4")) Else B.Append(C)
            End Select
        Next
        Return B.Append("""").ToString
    End Function

    Private Sub SkipSpace()
        While Pos < Text.Length AndAlso Char.IsWhiteSpace(Text(Pos))
            Pos += 1
        End While
    End Sub

    Private Sub Expect(ByVal C As Char)
        SkipSpace()
        ' Whitespace is skipped before the check. The message gives the index where the character
        ' was missing.
        If Pos >= Text.Length OrElse Text(Pos) <> C Then Throw New FormatException("JSON: '" & C & "' expected at " & Pos)
        Pos += 1
    End Sub

    Private Function ReadValue() As JSONValue
        Dim V As New JSONValue
        SkipSpace()
        If Pos >= Text.Length Then Throw New FormatException("JSON: unexpected end")
        Select Case Text(Pos)
            Case "{"c
                V.Type = JSONTYPE.Object
                Dim Keys As New List(Of String), Vals As New List(Of JSONValue)
                Pos += 1 : SkipSpace()
                ' An empty object such as "{ }" is closed here without reading any key.
                If Text(Pos) = "}"c Then
                    Pos += 1
                Else
                    Do
                        SkipSpace()
                        Keys.Add(ReadString())
                        Expect(":"c)
                        Vals.Add(ReadValue())
                        SkipSpace()
                        ' One character is consumed after each member: "}" ends the object and ","
                        ' continues. For {"a":1,} the next pass fails in ReadString's Expect at
                        ' the "}".
                        Pos += 1
                        If Text(Pos - 1) = "}"c Then Exit Do
                        If Text(Pos - 1) <> ","c Then Throw New FormatException("JSON: ',' expected at " & Pos - 1)
                    Loop
                End If
                ' Keys and Vals gain one item per loop pass, which keeps the two arrays the same
                ' length.
                V.Objects.Strings = Keys.ToArray : V.Objects.Values = Vals.ToArray
            Case "["c
                V.Type = JSONTYPE.Array
                Dim Vals As New List(Of JSONValue)
                Pos += 1 : SkipSpace()
                If Text(Pos) = "]"c Then
                    Pos += 1
                Else
                    Do
                        Vals.Add(ReadValue())
                        SkipSpace()
                        Pos += 1
                        ' As for objects: "]" ends the array and "," reads another value. For [1
                        ' 2], the "2" is rejected as a missing ','.
                        If Text(Pos - 1) = "]"c Then Exit Do
                        If Text(Pos - 1) <> ","c Then Throw New FormatException("JSON: ',' expected at " & Pos - 1)
                    Loop
                End If
                V.Arrays.Values = Vals.ToArray
            Case """"c
                V.Type = JSONTYPE.String
                V.Strings = ReadString()
            Case Else
                Dim Start As Integer = Pos
                ' A bare token runs up to the next comma, closing bracket, space, tab, CR or LF,
                ' so "12.5}" yields "12.5".
                While Pos < Text.Length AndAlso InStr(",}] " & vbTab & vbCr & vbLf, Text(Pos)) = 0
                    Pos += 1
                End While
                V.Strings = Text.Substring(Start, Pos - Start)
                ' Select Case follows Option Compare Text, so "TRUE" and "Null" are accepted too.
                ' A Boolean keeps the token exactly as written.
                Select Case V.Strings
                    Case "true", "false" : V.Type = JSONTYPE.Boolean
                    Case "null" : V.Type = JSONTYPE.Null : V.Strings = ""
                    Case Else
                        ' Any other token must pass IsNumeric, or a FormatException names the
                        ' position where the token starts.
                        If Not IsNumeric(V.Strings) Then Throw New FormatException("JSON: bad value at " & Start)
                        V.Type = JSONTYPE.Number
                End Select
        End Select
        Return V
    End Function

    Private Function ReadString() As String
        Expect(""""c)
        Dim B As New StringBuilder
        While Text(Pos) <> """"c
            If Text(Pos) = "\"c Then
                Pos += 1
                Select Case Text(Pos)
                    Case "n"c : B.Append(vbLf)
                    Case "r"c : B.Append(vbCr)
                    Case "t"c : B.Append(vbTab)
                    Case "b"c : B.Append(ChrW(8))
                    Case "f"c : B.Append(ChrW(12))
                    Case "u"c
                        B.Append(ChrW(Convert.ToInt32(Text.Substring(Pos + 1, 4), 16)))
                        Pos += 4
                    ' Escapes such as \", \\ and \/ add the character after the backslash.
                    Case Else : B.Append(Text(Pos))
                End Select
            Else
                B.Append(Text(Pos))
            End If
            Pos += 1
        End While
        Pos += 1
        Return B.ToString
    End Function
End Class
End Namespace
