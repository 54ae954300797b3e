''' <summary>
''' Normalises loosely typed values to a fixed type: Nothing and DBNull become a default (empty
''' string, 0, -1 or False), and other input goes through Visual Basic's implicit conversions. The
''' numeric converters also map empty and non-numeric strings to their default. The three Boolean
''' helpers each apply a different rule to the same input.
''' </summary>
Public Class C_ValueConverter
    Public Shared Function Null2Space(ByVal inObj As Object) As String

        ''nothing
        If inObj Is Nothing Then
            Return ""
        End If

        ''dbnull
        If DBNull.Value.Equals(inObj) Then
            Return ""
        End If

        ''string
        If IsNumeric(inObj) OrElse TypeOf inObj Is String Then
            Return inObj
        End If

        Return ""
    End Function
    ''' <summary>
    ''' An empty string and text such as "abc" both give 0, and "2.5" converts with banker's
    ''' rounding to 2. Values outside Short range, such as 40000, raise OverflowException; Null2Int0
    ''' and Null2Lng0 follow the same steps for their types.
    ''' </summary>
    Public Shared Function Null2Short0(ByVal inObj As Object) As Short

        ''nothing
        If inObj Is Nothing Then
            Return 0
        End If

        ''dbnull
        If DBNull.Value.Equals(inObj) Then
            Return 0
        End If

        ''string
        If CStr(inObj) = "" Then
            Return 0
        End If

        ''int
        If IsNumeric(inObj) Then
            Null2Short0 = inObj
        Else
            Null2Short0 = 0
        End If

        Return Null2Short0

    End Function
    Public Shared Function Null2Int0(ByVal inObj As Object) As Integer

        ''nothing
        If inObj Is Nothing Then
            Return 0
        End If

        ''dbnull
        If DBNull.Value.Equals(inObj) Then
            Return 0
        End If

        ''string
        If CStr(inObj) = "" Then
            Return 0
        End If

        ''int
        If IsNumeric(inObj) Then
            Null2Int0 = inObj
        Else
            Null2Int0 = 0
        End If


        Return Null2Int0
    End Function
    ''' <summary>
    ''' Uses -1 for absent or non-numeric input, so a real 0 stays distinguishable from a missing
    ''' value.
    ''' </summary>
    Public Shared Function Null2IntMinus(ByVal inObj As Object) As Integer

        ''nothing
        If inObj Is Nothing Then
            Return -1
        End If

        ''dbnull
        If DBNull.Value.Equals(inObj) Then
            Return -1
        End If

        ''string
        If CStr(inObj) = "" Then
            Return -1
        End If

        ''int
        If IsNumeric(inObj) Then
            Null2IntMinus = inObj
        Else
            Null2IntMinus = -1
        End If


        Return Null2IntMinus
    End Function
    ''' <summary>
    ''' Decimal keeps the fraction, so "2.5" returns 2.5 rather than a rounded integer.
    ''' </summary>
    Public Shared Function Null2Dec0(ByVal inObj As Object) As Decimal

        ''nothing
        If inObj Is Nothing Then
            Return 0
        End If

        ''dbnull
        If DBNull.Value.Equals(inObj) Then
            Return 0
        End If

        ''string
        If CStr(inObj) = "" Then
            Return 0
        End If

        ''decimal
        If IsNumeric(inObj) Then
            Null2Dec0 = inObj
        Else
            Null2Dec0 = 0
        End If

        Return Null2Dec0
    End Function
    Public Shared Function Null2Lng0(ByVal inObj As Object) As Long

        ''nothing
        If inObj Is Nothing Then
            Return 0
        End If

        ''dbnull
        If DBNull.Value.Equals(inObj) Then
            Return 0
        End If

        ''string
        If CStr(inObj) = "" Then
            Return 0
        End If

        ''long
        If IsNumeric(inObj) Then
            Null2Lng0 = inObj
        Else
            Null2Lng0 = 0
        End If

        Return Null2Lng0
    End Function
    Public Shared Function Null2Bool(ByVal obj As Object) As Boolean
        ''nothing
        If obj Is Nothing Then
            Return False
        End If

        ''dbnull
        If DBNull.Value.Equals(obj) Then
            Return False
        End If

        ''string
        If CStr(obj).Trim() = "" Then
            Return False
        End If

        ' Whitespace-only strings count as False; otherwise CBool decides, so "True"/"False" text
        ' and numbers work (nonzero is True), while text such as "yes" throws
        ' InvalidCastException.
        Return CBool(obj)
    End Function
    Public Shared Function Bool2Value(ByVal obj As Object) As Integer

        ''nothing
        If obj Is Nothing Then
            Return 0
        End If

        ''dbnull
        If DBNull.Value.Equals(obj) Then
            Return 0
        End If

        ' Only a value that is numeric and rounds to zero gives 0, so 0.4 gives 0. A non-numeric
        ' string such as "abc" skips this check and gives 1.
        If IsNumeric(obj) Then
            If CInt(obj) = 0 Then
                Return 0
            End If
        End If

        Return 1
    End Function

    Public Shared Function Bool2String(ByVal obj As Object) As String
        ''nothing
        If obj Is Nothing Then
            Return False.ToString
        End If

        ''dbnull
        If DBNull.Value.Equals(obj) Then
            Return False.ToString
        End If

        ''string
        If CStr(obj).Trim() = "" Then
            Return False.ToString
        End If

        ' Boolean.Parse accepts only "True" or "False" text, case-insensitive with surrounding
        ' whitespace allowed, and throws FormatException for anything else such as "1"; the result
        ' is rendered back as "True" or "False".
        Return Boolean.Parse(obj).ToString
    End Function
End Class
