' The connection dialog's jobs, on a shown dialog.
Public Class FormRemoteConStrAgenteTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new test class instance for each test, so each test gets its own fresh
    ''' dialog, and Dispose releases it afterwards.
    ''' </summary>
    Private ReadOnly Dialog As New cptools.FormRemoteConStrAgente

    Public Sub New()
        ' The dialog is shown so that the tests can check Visible and watch OK or Cancel close it.
        Dialog.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dialog.Dispose()
        ' Language is a shared setting that the Spanish test changes, so it is set back to "zh-CN"
        ' here so later tests see Chinese messages.
        cptools.My.MySettings.Default.Language = "zh-CN"
    End Sub

    ' Fills the dialog's fields for a database on the SQL Server stand-in.
    Private Sub PointAtStandIn(password As String)
        Dialog.TextBox1.Text = "127.0.0.1"
        ' The compact string from NewDatabase is split on commas, and field 1 is the database
        ' name.
        Dialog.ComboBox1.Text = NewDatabase().Split(","c)(1)
        Dialog.ComboBox3.Text = Port
        Dialog.TextBoxDbpw.Text = password
        ' This overrides the "sqlexpress" instance that the first test shows as the default.
        Dialog.ComboBox2.Text = "mssqlserver"
    End Sub

    <Fact>
    Public Sub OkBuildsTheCompactStringAndClosesWithOk()
        Dialog.TextBox1.Text = "h"
        Dialog.ComboBox1.Text = "fac"
        Dialog.ComboBox3.Text = "1200"
        Dialog.TextBoxDbpw.Text = "pw"
        Dialog.OK_Button.PerformClick()
        ' The fields are joined in the order host, database, port, coded password and instance.
        Assert.Equal("h,fac,1200," & cptools.ModuleSQL.IsEncryptString("pw", 5, True) & ",sqlexpress", Dialog.constr)
        Assert.Equal(DialogResult.OK, Dialog.DialogResult)
    End Sub

    <Fact>
    Public Sub OkWritesDdnsPasswordV14AndAUserOtherThanSa()
        Dialog.TextBox1.Text = "h"
        Dialog.TextBox2.Text = "dd"
        Dialog.CheckBox1.Checked = True
        Dialog.TextBoxDbUser.Text = "SA"
        Dialog.OK_Button.PerformClick()
        ' Checking CheckBox1 puts "v14" in the password field. The DDNS password is coded and
        ' added to the host after "&pw=", and the user goes in a sixth field. Database and port
        ' fall back to ds_shop and 1433.
        Assert.Equal("h&pw=" & cptools.ModuleSQL.IsEncryptString("dd", 5, True) & ",ds_shop,1433,v14,sqlexpress,SA", Dialog.constr)
    End Sub

    <Fact>
    Public Sub CancelClosesWithCancel()
        Dialog.Cancel_Button.PerformClick()
        Assert.Equal(DialogResult.Cancel, Dialog.DialogResult)
        Assert.False(Dialog.Visible)
    End Sub

    <Fact>
    Public Sub TestClosesWithOkWhenTheDatabaseAnswers()
        PointAtStandIn(Password)
        Dialog.Button1.PerformClick()
        ' A successful test writes its message to Label1 and closes the dialog with OK.
        Assert.Contains("成功连接", Dialog.Label1.Text)
        Assert.Equal(DialogResult.OK, Dialog.DialogResult)
    End Sub

    <Fact>
    Public Sub TestShowsTheConnectionErrorOfAWrongPassword()
        PointAtStandIn("wrong")
        Dialog.Button1.PerformClick()
        ' On failure, Label1 shows the error prefix followed by the server's own message, and the
        ' dialog stays open.
        Assert.Contains("连接错误：", Dialog.Label1.Text)
        Assert.Contains("Login failed", Dialog.Label1.Text)
        Assert.True(Dialog.Visible)
    End Sub

    <Fact>
    Public Sub TestShowsARefusedDdnsNameInSpanish()
        cptools.My.MySettings.Default.Language = "es-ES"
        PointAtStandIn(Password)
        Dialog.TextBox1.Text = "unknown"
        Dialog.CheckBoxSQLDDNS1.Checked = True
        ' Any form other than this dialog that opens during the click is closed, so PerformClick
        ' does not wait on it.
        FormBetaTests.Answer(Function(open) TypeOf open Is cptools.FormRemoteConStrAgente = False, Sub(box) box.Close())
        Dialog.Button1.PerformClick()
        Assert.Contains("DDNS autorización error", Dialog.Label10.Text)
    End Sub
End Class
