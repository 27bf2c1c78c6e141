' The rules beneath the jobs: the password coding, the compact string and SQL_quiry.
Public Class ModuleSQLTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Reload drops the in-memory changes that tests make to V14Password and DDNSServer.
        cptools.My.MySettings.Default.Reload()
    End Sub

    Private Shared Function Connect(compact As String, Optional db As String = "", Optional ddns As Boolean = False) As String
        ' The arguments are the DDNS flag, the compact string and an optional database name that
        ' overrides the one in the string.
        Return cptools.ModuleSQL.exp_sql_ConnectionString(ddns, compact, db)
    End Function

    <Fact>
    Public Sub CodedPasswordsRoundTripAndHoldOnlyLettersAndDigits()
        ' The input holds the "," and "&pw=" separators and non-ASCII text. The coded output must
        ' not contain either separator, or it would split the compact string.
        Dim coded As String = cptools.ModuleSQL.IsEncryptString("a,b&pw=密码", 5, True)
        Assert.Matches("^[0-9A-Za-z]+$", coded)
        ' Passing False decodes with the same key 5.
        Assert.Equal("a,b&pw=密码", cptools.ModuleSQL.IsEncryptString(coded, 5, False))
    End Sub

    <Fact>
    Public Sub CompactStringFieldsMakeTheConnectionString()
        Dim fields() As String = NewDatabase().Split(","c)
        Dim pw As String = fields(3)
        ' An empty instance field leaves the instance out of Data Source. The user defaults to sa,
        ' and the password field is decoded.
        Assert.Equal("Data Source=127.0.0.1,14330;Initial Catalog=" & fields(1) & ";User ID=sa;Password=" & Password, Connect(String.Join(",", fields)))
        ' A named instance is added to the host with a backslash, and the db argument replaces the
        ' catalog.
        Assert.StartsWith("Data Source=127.0.0.1\sqlexpress,14330;Initial Catalog=other;", Connect("127.0.0.1," & fields(1) & ",14330," & pw & ",sqlexpress", "other"))
        ' "NULL" in the instance field counts the same as empty.
        Assert.StartsWith("Data Source=127.0.0.1,14330;", Connect("127.0.0.1," & fields(1) & ",14330," & pw & ",NULL"))
        ' A sixth field sets the user. The connection is tried, and a failed login returns the
        ' server's error text instead of throwing.
        Assert.Contains("Login failed for user 'bob'", Connect("127.0.0.1," & fields(1) & ",14330," & pw & ",,bob"))
    End Sub

    <Fact>
    Public Sub V14TakesTheDatabasePasswordFromItsSetting()
        Dim compact As String = "127.0.0.1,v14db,14330,v14,"
        ' The v14 marker reads its password from the V14Password setting, and while that setting
        ' is unset the result is a connection error.
        Assert.StartsWith("连接错误：", Connect(compact))
        cptools.My.MySettings.Default("V14Password") = Password
        Assert.EndsWith(";Password=" & Password, Connect(compact))
    End Sub

    <Fact>
    Public Sub DdnsAnswersReplaceTheHostOrAreReported()
        Dim rest As String = ",ddnsdb,14330," & cptools.ModuleSQL.IsEncryptString(Password, 5, True) & ","
        Assert.StartsWith("Data Source=127.0.0.1,14330;", Connect("shop&pw=" & cptools.ModuleSQL.IsEncryptString("ddns-pw", 5, True) & rest, , True))
        ' A wrong DDNS password returns "F" instead of a connection string.
        Assert.Equal("F", Connect("shop&pw=" & cptools.ModuleSQL.IsEncryptString("wrong", 5, True) & rest, , True))
        cptools.My.MySettings.Default("DDNSServer") = "http://127.0.0.1:9/"
        ' With DDNSServer changed to this address, the lookup returns "WebF".
        Assert.Equal("WebF", Connect("shop" & rest, , True))
    End Sub

    <Fact>
    Public Sub MalformedStringIsAConnectionError()
        ' A string with only one field gives error text, not an exception.
        Assert.StartsWith("连接错误：", Connect("127.0.0.1"))
    End Sub

    <Fact>
    Public Sub FailingStatementGivesMinusOne()
        Dim conStr As String = Connect(NewDatabase())
        ' A failing statement returns -1, and a successful one returns the number of rows
        ' affected, here 2.
        Assert.Equal(-1, cptools.ModuleSQL.SQL_quiry(conStr, "insert into NoSuchTable values (1)", False))
        Assert.Equal(2, cptools.ModuleSQL.SQL_quiry(conStr, "insert into Products (ProductName) values (N'a'), (N'b')", False))
    End Sub
End Class
