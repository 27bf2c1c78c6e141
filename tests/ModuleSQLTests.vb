Public Class ModuleSQLTests
    <Fact>
    Public Sub Smoke()
        Dim db As String = NewDatabase()
        Assert.Equal(1, cptools.ModuleSQL.SQL_quiry(cptools.ModuleSQL.exp_sql_ConnectionString(False, db, ""), "insert into Orders (FacturaID, Status, SubTotal, OrderDate) values (5, N'已结账', 12.5, '2024-03-01')", False))
        Assert.Equal({"1|5|已结账|12.5000|2024-03-01 00:00:00"}, Rows(db, "select OrderID, FacturaID, Status, SubTotal, OrderDate from Orders"))
    End Sub
End Class
