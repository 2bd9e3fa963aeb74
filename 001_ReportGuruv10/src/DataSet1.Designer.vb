Option Strict Off
Option Explicit On

Partial Public Class DataSet1
    Inherits Global.System.Data.DataSet

    Private tablemyinfo As myinfoDataTable

    Public Sub New()
        MyBase.New()
        Me.tablemyinfo = New myinfoDataTable
        MyBase.Tables.Add(Me.tablemyinfo)
    End Sub

    Public ReadOnly Property myinfo() As myinfoDataTable
        Get
            Return Me.tablemyinfo
        End Get
    End Property

    Public Delegate Sub activityRowChangeEventHandler(ByVal sender As Object, ByVal e As activityRowChangeEvent)

    Public Delegate Sub bureauRowChangeEventHandler(ByVal sender As Object, ByVal e As bureauRowChangeEvent)

    Public Delegate Sub creditorRowChangeEventHandler(ByVal sender As Object, ByVal e As creditorRowChangeEvent)

    Public Delegate Sub letter_templatesRowChangeEventHandler(ByVal sender As Object, ByVal e As letter_templatesRowChangeEvent)

    Public Delegate Sub myinfoRowChangeEventHandler(ByVal sender As Object, ByVal e As myinfoRowChangeEvent)

    Public Delegate Sub reasonRowChangeEventHandler(ByVal sender As Object, ByVal e As reasonRowChangeEvent)

    Public Delegate Sub reportQueueRowChangeEventHandler(ByVal sender As Object, ByVal e As reportQueueRowChangeEvent)

    Public Delegate Sub statusRowChangeEventHandler(ByVal sender As Object, ByVal e As statusRowChangeEvent)

    Public Delegate Sub typeRowChangeEventHandler(ByVal sender As Object, ByVal e As typeRowChangeEvent)

    Public Delegate Sub vactRowChangeEventHandler(ByVal sender As Object, ByVal e As vactRowChangeEvent)

    Public Delegate Sub vtransactionRowChangeEventHandler(ByVal sender As Object, ByVal e As vtransactionRowChangeEvent)

    Public Delegate Sub vcreditorRowChangeEventHandler(ByVal sender As Object, ByVal e As vcreditorRowChangeEvent)

    Partial Public Class myinfoDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable

        Private columnADD1 As Global.System.Data.DataColumn

        Private columnADD2 As Global.System.Data.DataColumn

        Private columnCITY As Global.System.Data.DataColumn

        Private columnemail As Global.System.Data.DataColumn

        Private columnfax As Global.System.Data.DataColumn

        Private columnid As Global.System.Data.DataColumn

        Private columnname1 As Global.System.Data.DataColumn

        Private columnname2 As Global.System.Data.DataColumn

        Private columnphone As Global.System.Data.DataColumn

        Private columnreg_key As Global.System.Data.DataColumn

        Private columnssn As Global.System.Data.DataColumn

        Private columnSTATE As Global.System.Data.DataColumn

        Private columnZIP As Global.System.Data.DataColumn

        Friend Sub New()
            MyBase.New("myinfo")
            Me.InitClass()
        End Sub

        Friend ReadOnly Property ADD1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnADD1
            End Get
        End Property

        Friend ReadOnly Property ADD2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnADD2
            End Get
        End Property

        Friend ReadOnly Property CITYColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCITY
            End Get
        End Property

        Friend ReadOnly Property emailColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnemail
            End Get
        End Property

        Friend ReadOnly Property faxColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfax
            End Get
        End Property

        Friend ReadOnly Property idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnid
            End Get
        End Property

        Friend ReadOnly Property name1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnname1
            End Get
        End Property

        Friend ReadOnly Property name2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnname2
            End Get
        End Property

        Friend ReadOnly Property phoneColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnphone
            End Get
        End Property

        Friend ReadOnly Property reg_keyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnreg_key
            End Get
        End Property

        Friend ReadOnly Property ssnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnssn
            End Get
        End Property

        Friend ReadOnly Property STATEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSTATE
            End Get
        End Property

        Friend ReadOnly Property ZIPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnZIP
            End Get
        End Property

        Public Event myinfoRowChanging As myinfoRowChangeEventHandler

        Public Event myinfoRowChanged As myinfoRowChangeEventHandler

        Public Event myinfoRowDeleting As myinfoRowChangeEventHandler

        Public Event myinfoRowDeleted As myinfoRowChangeEventHandler

        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Private Sub InitClass()
            Me.columnADD1 = New Global.System.Data.DataColumn("ADD1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnADD1)
            Me.columnADD2 = New Global.System.Data.DataColumn("ADD2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnADD2)
            Me.columnCITY = New Global.System.Data.DataColumn("CITY", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnCITY)
            Me.columnemail = New Global.System.Data.DataColumn("email", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnemail)
            Me.columnfax = New Global.System.Data.DataColumn("fax", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnfax)
            Me.columnid = New Global.System.Data.DataColumn("id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnid)
            Me.columnname1 = New Global.System.Data.DataColumn("name1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnname1)
            Me.columnname2 = New Global.System.Data.DataColumn("name2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnname2)
            Me.columnphone = New Global.System.Data.DataColumn("phone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnphone)
            Me.columnreg_key = New Global.System.Data.DataColumn("reg_key", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnreg_key)
            Me.columnssn = New Global.System.Data.DataColumn("ssn", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnssn)
            Me.columnSTATE = New Global.System.Data.DataColumn("STATE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnSTATE)
            Me.columnZIP = New Global.System.Data.DataColumn("ZIP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnZIP)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New myinfoRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(myinfoRow)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent myinfoRowChanged(Me, New myinfoRowChangeEvent(CType(e.Row, myinfoRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent myinfoRowChanging(Me, New myinfoRowChangeEvent(CType(e.Row, myinfoRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent myinfoRowDeleted(Me, New myinfoRowChangeEvent(CType(e.Row, myinfoRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent myinfoRowDeleting(Me, New myinfoRowChangeEvent(CType(e.Row, myinfoRow), e.Action))
        End Sub

        Public Sub RemovemyinfoRow(ByVal row As myinfoRow)
            Me.Rows.Remove(row)
        End Sub

    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class myinfoRow
        Inherits Global.System.Data.DataRow

        Private tablemyinfo As myinfoDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablemyinfo = CType(Me.Table, myinfoDataTable)
        End Sub

        Public Property ADD1() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.ADD1Column), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.ADD1Column) = value
            End Set
        End Property

        Public Property ADD2() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.ADD2Column), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.ADD2Column) = value
            End Set
        End Property

        Public Property CITY() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.CITYColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.CITYColumn) = value
            End Set
        End Property

        Public Property email() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.emailColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.emailColumn) = value
            End Set
        End Property

        Public Property fax() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.faxColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.faxColumn) = value
            End Set
        End Property

        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablemyinfo.idColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.tablemyinfo.idColumn) = value
            End Set
        End Property

        Public Property name1() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.name1Column), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.name1Column) = value
            End Set
        End Property

        Public Property name2() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.name2Column), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.name2Column) = value
            End Set
        End Property

        Public Property phone() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.phoneColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.phoneColumn) = value
            End Set
        End Property

        Public Property reg_key() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.reg_keyColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.reg_keyColumn) = value
            End Set
        End Property

        Public Property ssn() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.ssnColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.ssnColumn) = value
            End Set
        End Property

        Public Property STATE() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.STATEColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.STATEColumn) = value
            End Set
        End Property

        Public Property ZIP() As String
            Get
                Try
                    Return CType(Me(Me.tablemyinfo.ZIPColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablemyinfo.ZIPColumn) = value
            End Set
        End Property

        Public Function IsADD1Null() As Boolean
            Return Me.IsNull(Me.tablemyinfo.ADD1Column)
        End Function

        Public Sub SetADD1Null()
            Me(Me.tablemyinfo.ADD1Column) = Global.System.Convert.DBNull
        End Sub

        Public Function IsADD2Null() As Boolean
            Return Me.IsNull(Me.tablemyinfo.ADD2Column)
        End Function

        Public Sub SetADD2Null()
            Me(Me.tablemyinfo.ADD2Column) = Global.System.Convert.DBNull
        End Sub

        Public Function IsCITYNull() As Boolean
            Return Me.IsNull(Me.tablemyinfo.CITYColumn)
        End Function

        Public Sub SetCITYNull()
            Me(Me.tablemyinfo.CITYColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsemailNull() As Boolean
            Return Me.IsNull(Me.tablemyinfo.emailColumn)
        End Function

        Public Sub SetemailNull()
            Me(Me.tablemyinfo.emailColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsfaxNull() As Boolean
            Return Me.IsNull(Me.tablemyinfo.faxColumn)
        End Function

        Public Sub SetfaxNull()
            Me(Me.tablemyinfo.faxColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function Isname1Null() As Boolean
            Return Me.IsNull(Me.tablemyinfo.name1Column)
        End Function

        Public Sub Setname1Null()
            Me(Me.tablemyinfo.name1Column) = Global.System.Convert.DBNull
        End Sub

        Public Function Isname2Null() As Boolean
            Return Me.IsNull(Me.tablemyinfo.name2Column)
        End Function

        Public Sub Setname2Null()
            Me(Me.tablemyinfo.name2Column) = Global.System.Convert.DBNull
        End Sub

        Public Function IsphoneNull() As Boolean
            Return Me.IsNull(Me.tablemyinfo.phoneColumn)
        End Function

        Public Sub SetphoneNull()
            Me(Me.tablemyinfo.phoneColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function Isreg_keyNull() As Boolean
            Return Me.IsNull(Me.tablemyinfo.reg_keyColumn)
        End Function

        Public Sub Setreg_keyNull()
            Me(Me.tablemyinfo.reg_keyColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsssnNull() As Boolean
            Return Me.IsNull(Me.tablemyinfo.ssnColumn)
        End Function

        Public Sub SetssnNull()
            Me(Me.tablemyinfo.ssnColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsSTATENull() As Boolean
            Return Me.IsNull(Me.tablemyinfo.STATEColumn)
        End Function

        Public Sub SetSTATENull()
            Me(Me.tablemyinfo.STATEColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsZIPNull() As Boolean
            Return Me.IsNull(Me.tablemyinfo.ZIPColumn)
        End Function

        Public Sub SetZIPNull()
            Me(Me.tablemyinfo.ZIPColumn) = Global.System.Convert.DBNull
        End Sub
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class activityRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class bureauRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class creditorRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class letter_templatesRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class myinfoRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As myinfoRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As myinfoRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As myinfoRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class reasonRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class reportQueueRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class statusRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class typeRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class vactRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class vtransactionRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Class vcreditorRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As Global.System.Data.DataRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As Global.System.Data.DataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As Global.System.Data.DataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
