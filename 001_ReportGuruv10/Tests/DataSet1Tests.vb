''' <summary>
''' Tests the typed DataSet1 myinfo table by writing and reading each column, checking null handling
''' for each string column, and watching row events. StringColumns drives both the round-trip loop
''' and, through StringColumnData, the theory's cases. CallByName reaches the typed accessors by
''' name, so one loop covers all twelve string columns.
''' </summary>
Public Class DataSet1Tests

    Public Shared ReadOnly StringColumns As String() =
        {"ADD1", "ADD2", "CITY", "email", "fax", "name1", "name2", "phone", "reg_key", "ssn", "STATE", "ZIP"}

    Public Shared ReadOnly Property StringColumnData As IEnumerable(Of Object())
        Get
            ' Each column name becomes a one-element argument array, which is the shape MemberData
            ' hands to the theory's single parameter.
            Return StringColumns.Select(Function(c) New Object() {c})
        End Get
    End Property

    <Fact>
    Public Sub MyinfoRowRoundTripsEveryColumn()
        Dim ds As New DataSet1
        Dim row = CType(ds.myinfo.NewRow(), DataSet1.myinfoRow)
        row.id = 7
        For Each c In StringColumns
            ' CallType.Let sets the typed property named by c, so the CITY column stores "CITY
            ' value".
            CallByName(row, c, CallType.Let, c & " value")
        Next
        ds.myinfo.Rows.Add(row)

        Dim stored = CType(ds.Tables("myinfo").Rows(0), DataSet1.myinfoRow)
        Assert.Equal(7, stored.id)
        Assert.Equal(7, stored("id"))
        For Each c In StringColumns
            Assert.Equal(c & " value", CallByName(stored, c, CallType.Get))
            ' The untyped indexer must return the same value, which shows each typed property
            ' reads and writes its own column.
            Assert.Equal(c & " value", stored(c))
        Next
    End Sub

    <Theory>
    <MemberData(NameOf(StringColumnData))>
    Public Sub NullStringColumnThrowsStrongTypingAndNullFlagsAgree(column As String)
        Dim ds As New DataSet1
        Dim row = CType(ds.myinfo.NewRow(), DataSet1.myinfoRow)
        Assert.True(CallByName(row, "Is" & column & "Null", CallType.Method))
        ' A new row holds DBNull in each string column, so the typed getter throws instead of
        ' returning Nothing.
        Assert.Throws(Of StrongTypingException)(Function() CallByName(row, column, CallType.Get))
        CallByName(row, column, CallType.Let, "x")
        Assert.False(CallByName(row, "Is" & column & "Null", CallType.Method))
        ' SetXNull puts DBNull back, so the IsXNull check turns True again.
        CallByName(row, "Set" & column & "Null", CallType.Method)
        Assert.True(CallByName(row, "Is" & column & "Null", CallType.Method))
    End Sub

    <Fact>
    Public Sub RowEventsCarryRowAndActionAndRemoveRemovesRow()
        Dim ds As New DataSet1
        Dim seen As New List(Of String)
        AddHandler ds.myinfo.myinfoRowChanged, Sub(s, e) seen.Add("Changed " & e.Action.ToString() & " " & e.Row.id)
        AddHandler ds.myinfo.myinfoRowDeleting, Sub(s, e) seen.Add("Deleting " & e.Action.ToString() & " " & e.Row.id)
        Dim row = CType(ds.myinfo.NewRow(), DataSet1.myinfoRow)
        ' The row is still detached here, so setting id raises no event. The first event comes
        ' from the Add.
        row.id = 3
        ds.myinfo.Rows.Add(row)
        ds.myinfo.RemovemyinfoRow(row)
        ' The assertion expects Add before Delete, and the zero row count shows the row was
        ' removed rather than only marked deleted.
        Assert.Equal({"Changed Add 3", "Deleting Delete 3"}, seen)
        Assert.Equal(0, ds.myinfo.Rows.Count)
    End Sub

End Class
