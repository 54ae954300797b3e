''' <summary>
''' Typed DataSet of the schedule editor's list boxes (F_scheduler): the tables Group, SubGroup,
''' Kanku and Schedule, each a key column (type or Id) and its text (name or time). Written by hand,
''' with only the members the editor uses; nothing in it is stored in the database.
''' </summary>
Public Class DS_Group
    Inherits DataSet

    ''' <summary>
    ''' Adds the four tables in this order, so Tables(0) is Group through Tables(3) Schedule; each
    ''' can also be looked up by the name passed to its constructor.
    ''' </summary>
    Public Sub New()
        DataSetName = "DS_Group"
        Tables.Add(New GroupDataTable())
        Tables.Add(New SubGroupDataTable())
        Tables.Add(New KankuDataTable())
        Tables.Add(New ScheduleDataTable())
    End Sub

    Public Class GroupDataTable
        Inherits DataTable

        ''' <summary>
        ''' Columns are added by position: the row properties read index 0 as type and 1 as name, so
        ''' reordering these lines breaks every accessor.
        ''' </summary>
        Public Sub New()
            MyBase.New("Group")
            ' Group keys are text, while SubGroup and Kanku keys are Integer.
            Columns.Add("type", GetType(String))
            Columns.Add("name", GetType(String))
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder below, which returns a GroupRow, so this cast
        ''' holds; the row stays detached until AddGroupRow.
        ''' </summary>
        Public Function NewGroupRow() As GroupRow
            Return CType(NewRow(), GroupRow)
        End Function

        Public Sub AddGroupRow(ByVal row As GroupRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Without this override NewRow would build a plain DataRow and the typed New…Row cast
        ''' would throw InvalidCastException.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New GroupRow(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which class its rows are, for the arrays it creates of them.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(GroupRow)
        End Function
    End Class

    Public Class GroupRow
        Inherits DataRow

        ''' <summary>
        ''' Friend so rows are made only through a table's NewRow.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property [type]() As String
            Get
                ' For a new row whose column was never set, the cell holds DBNull and this cast
                ' throws InvalidCastException.
                Return CType(Me(0), String)
            End Get
            Set(ByVal value As String)
                Me(0) = value
            End Set
        End Property

        Public Property [name]() As String
            Get
                Return CType(Me(1), String)
            End Get
            Set(ByVal value As String)
                Me(1) = value
            End Set
        End Property
    End Class

    Public Class SubGroupDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("SubGroup")
            Columns.Add("type", GetType(Integer))
            Columns.Add("name", GetType(String))
        End Sub

        Public Function NewSubGroupRow() As SubGroupRow
            Return CType(NewRow(), SubGroupRow)
        End Function

        Public Sub AddSubGroupRow(ByVal row As SubGroupRow)
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New SubGroupRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(SubGroupRow)
        End Function
    End Class

    Public Class SubGroupRow
        Inherits DataRow

        ''' <summary>
        ''' As for GroupRow, only the table creates these rows.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property [type]() As Integer
            Get
                ' Reading an unset type throws rather than returning 0.
                Return CType(Me(0), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(0) = value
            End Set
        End Property

        Public Property [name]() As String
            Get
                Return CType(Me(1), String)
            End Get
            Set(ByVal value As String)
                Me(1) = value
            End Set
        End Property
    End Class

    Public Class KankuDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Kanku")
            Columns.Add("type", GetType(Integer))
            Columns.Add("name", GetType(String))
        End Sub

        ''' <summary>
        ''' Same pattern as Group: NewRow yields a KankuRow through NewRowFromBuilder.
        ''' </summary>
        Public Function NewKankuRow() As KankuRow
            Return CType(NewRow(), KankuRow)
        End Function

        Public Sub AddKankuRow(ByVal row As KankuRow)
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New KankuRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(KankuRow)
        End Function
    End Class

    Public Class KankuRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property [type]() As Integer
            Get
                Return CType(Me(0), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(0) = value
            End Set
        End Property

        Public Property [name]() As String
            Get
                ' Index 1 is name for Kanku too, so the first three tables share the key-then-text
                ' layout.
                Return CType(Me(1), String)
            End Get
            Set(ByVal value As String)
                Me(1) = value
            End Set
        End Property
    End Class

    Public Class ScheduleDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Schedule")
            ' Schedule uses Id and time instead of type and name; both are strings, so a time is
            ' kept as text, not parsed.
            Columns.Add("Id", GetType(String))
            Columns.Add("time", GetType(String))
        End Sub

        Public Function NewScheduleRow() As ScheduleRow
            Return CType(NewRow(), ScheduleRow)
        End Function

        Public Sub AddScheduleRow(ByVal row As ScheduleRow)
            ' Rows.Add throws if the row already belongs to a table, so each new row is added
            ' once.
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ScheduleRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ScheduleRow)
        End Function
    End Class

    Public Class ScheduleRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property [Id]() As String
            Get
                ' Index 0 is Id, matching the column order in ScheduleDataTable.
                Return CType(Me(0), String)
            End Get
            Set(ByVal value As String)
                Me(0) = value
            End Set
        End Property

        Public Property [time]() As String
            Get
                ' Index 1 is time; like the other getters this throws on DBNull.
                Return CType(Me(1), String)
            End Get
            Set(ByVal value As String)
                Me(1) = value
            End Set
        End Property
    End Class
End Class
