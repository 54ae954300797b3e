''' <summary>
''' Pairs an object with a random integer key, drawn afresh each time Obj is set, so sorting a
''' collection of these wrappers shuffles the objects. All instances draw from one shared Random
''' under a lock, and the constructor fixes the key range. Key stays 0 until Obj is first assigned.
''' </summary>
Public Class C_SortObjectAuto
    Implements IComparable

    Public Property Obj() As Object
        Get
            Return _obj
        End Get
        Set(ByVal Value As Object)
            _obj = Value
            SyncLock _rnd
                ' With New(5), keys fall in 0 to 4, and with New(3, 8) in 3 to 7. New(0, 8) takes
                ' the Next(8) branch with the same 0 to 7 range. A zero or negative range, as from
                ' New(4, 4), falls back to any non-negative Int32.
                If _rndRange > 0 Then
                    If _rndMin <> 0 Then
                        _compareKey = _rnd.Next(_rndMin, _rndMax)
                    Else
                        _compareKey = _rnd.Next(_rndRange)
                    End If
                Else
                    _compareKey = _rnd.Next()
                End If
            End SyncLock
        End Set
    End Property

    Public ReadOnly Property Key() As Integer
        Get
            Return _compareKey
        End Get
    End Property

    Public Sub New()
        _rnd = _sharedRnd
        _rndRange = 0
        _rndMin = 0
        _rndMax = 0
    End Sub

    Public Sub New(ByVal range As Integer)
        _rnd = _sharedRnd
        _rndMin = 0
        _rndMax = 0
        _rndRange = range
    End Sub

    Public Sub New(ByVal min As Integer, ByVal max As Integer)
        _rnd = _sharedRnd
        _rndMin = min
        _rndMax = max
        _rndRange = _rndMax - _rndMin
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf obj Is C_SortObjectAuto Then
            Dim temp As C_SortObjectAuto = CType(obj, C_SortObjectAuto)
            Return _compareKey.CompareTo(temp._compareKey)
        End If
        Throw New ArgumentException("object is not a C_SortObjectAuto")
    End Function

    Private _obj As Object
    Private _compareKey As Integer
    Private Shared ReadOnly _sharedRnd As New Random()
    Private _rnd As Random
    Private _rndRange As Integer
    Private _rndMin As Integer
    Private _rndMax As Integer
End Class
