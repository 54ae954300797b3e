''' <summary>
''' Pairs any object with an integer Key so that collections of these wrappers sort by Key through
''' IComparable, for example with Array.Sort or List.Sort; CompareTo orders by Key ascending and
''' throws ArgumentException when compared with any other type.
''' </summary>
Public Class C_SortObject
    Implements IComparable

    Public Property Obj() As Object
        Get
            Return _obj
        End Get
        Set(ByVal Value As Object)
            _obj = Value
        End Set
    End Property

    Public Property Key() As Integer
        Get
            Return _compareKey
        End Get
        Set(ByVal Value As Integer)
            _compareKey = Value
        End Set
    End Property

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf obj Is C_SortObject Then
            Dim temp As C_SortObject = CType(obj, C_SortObject)
            Return _compareKey.CompareTo(temp._compareKey)
        End If
        Throw New ArgumentException("object is not a C_SortObject")
    End Function

    Private _obj As Object
    Private _compareKey As Integer
End Class
