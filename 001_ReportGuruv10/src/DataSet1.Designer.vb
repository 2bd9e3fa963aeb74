Option Strict Off
Option Explicit On

Partial Public Class DataSet1
    Inherits Global.System.Data.DataSet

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

End Class
