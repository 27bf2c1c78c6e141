''' <summary>
''' Collects remote connection details and joins them into a comma-separated compact string in the
''' public field constr, which the caller reads once the dialog returns OK. The OK button builds the
''' string and closes without testing it. Button1 builds the same string and passes it to sql, which
''' resolves it through exp_sql_ConnectionString and closes with OK only when the result is not a
''' failure. constr keeps the last string built, even after Cancel.
''' </summary>
Public Class FormRemoteConStrAgente
    Public constr As String

    Private Sub FormRemoteConStrAgente_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Field order is TextBox1 (plus "&pw=" and the IsEncryptString result when TextBox2 has
        ' text), ComboBox1, ComboBox3, the database password slot, then ComboBox2. For example,
        ' host "a", combos "x", "y" and "z", no passwords and user "sa" give "a,x,y,,z".
        Dim val1 As String = TextBox1.Text & IIf(TextBox2.TextLength > 0, "&pw=" & IsEncryptString(TextBox2.Text, 5, True), "")
        ' When CheckBox1 is checked, the literal "v14" fills the password slot instead of the
        ' password.
        constr = val1 & "," & ComboBox1.Text & "," & ComboBox3.Text & "," & IIf(CheckBox1.Checked, "v14", IIf(TextBoxDbpw.TextLength = 0, "", IsEncryptString(TextBoxDbpw.Text, 5, True))) & "," & ComboBox2.Text
        ' User "sa" is left out, which gives five fields. Any other user, even an empty one, adds
        ' a sixth.
        constr = constr & IIf(TextBoxDbUser.Text = "sa", "", "," & TextBoxDbUser.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim val1 As String = TextBox1.Text & IIf(TextBox2.TextLength > 0, "&pw=" & IsEncryptString(TextBox2.Text, 5, True), "")
        ' This repeats OK_Button_Click's format, so the two must change together.
        constr = val1 & "," & ComboBox1.Text & "," & ComboBox3.Text & "," & IIf(CheckBox1.Checked, "v14", IIf(TextBoxDbpw.TextLength = 0, "", IsEncryptString(TextBoxDbpw.Text, 5, True))) & "," & ComboBox2.Text
        constr = constr & IIf(TextBoxDbUser.Text = "sa", "", "," & TextBoxDbUser.Text)
        sql(CheckBoxSQLDDNS1.Checked, constr, False)
    End Sub
    Private Sub sql(DDNS As Boolean, compactString As String, save As Boolean)
        Cursor = Cursors.WaitCursor
        Dim ss As String = exp_sql_ConnectionString(DDNS, compactString, "")
        ' "WebF" and "F" are DDNS failure codes. Any other result is treated as success unless it
        ' contains "连接错误".
        Select Case ss
            Case "WebF"
                If My.Settings.Language = "es-ES" Then
                    ss = "DDNS servidor no puede conectarse, por favor intentarlo más tarde!"
                    MsgBox("DDNS servidor no puede conectarse, por favor intentarlo más tarde!", MsgBoxStyle.Information, "DDNS servidor no puede conectarse")
                Else
                    ss = "DDNS服务器无法连接，请稍候再试。"
                    MsgBox("DDNS服务器无法连接，请稍候再试。", MsgBoxStyle.Information, "DDNS网络故障")
                End If
                Label10.Text = Now() & "　" & ss
            Case "F"
                If My.Settings.Language = "es-ES" Then
                    ss = "DDNS autorización error, por favor póngase en contacto con el administrador"
                    MsgBox("DDNS autorización error, por favor póngase en contacto con el administrador", MsgBoxStyle.Information, "DNS autorización error")
                Else
                    ss = "DDNS授权失败，请联系管理员"
                    MsgBox("DDNS授权失败，请联系管理员", MsgBoxStyle.Information, "DDNS授权失败")
                End If
                Label10.Text = Now() & "　" & ss
            Case Else
                Try
                    If ss.IndexOf("连接错误") = -1 Then
                        Label1.Text = Now() & " 　成功连接"
                        ' DoEvents lets the success label repaint before the form closes.
                        Application.DoEvents()
                        DialogResult = Windows.Forms.DialogResult.OK

                        Me.Close()
                    Else
                        Label1.Text = Now() & " " & ss
                    End If
                Catch ex As Exception
                    Label1.Text = Now() & " " & ss
                End Try

        End Select
        ' The cursor is reset on every path.
        Application.DoEvents()
        Cursor = Cursors.Arrow
    End Sub
End Class
