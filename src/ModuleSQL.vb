Imports System.Data.SqlClient

Module ModuleSQL

    ''' <summary>
    ''' With Encrypt True, codes each character of Text with Key into four hex digits, so the coded
    ''' text holds only letters and digits and never puts a ',' or "&amp;pw=" into the compact
    ''' string. With Encrypt False, gives back the text that it coded.
    ''' </summary>
    Public Function IsEncryptString(ByVal Text As String, ByVal Key As Integer, ByVal Encrypt As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        If Encrypt Then
            For i As Integer = 0 To Text.Length - 1
                sb.Append(Hex((AscW(Text(i)) Xor (Key * (i + 1))) And &HFFFF).PadLeft(4, "0"c))
            Next
        Else
            For i As Integer = 0 To Text.Length \ 4 - 1
                sb.Append(ChrW((CInt("&H" & Text.Substring(i * 4, 4)) Xor (Key * (i + 1))) And &HFFFF))
            Next
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Turns the compact string host[&amp;pw=…],database,port,password,instance[,user] into a
    ''' SqlClient connection string and opens a connection with it. Returns the connection string,
    ''' "WebF" when the DDNS service cannot be reached, "F" when it refuses, or "连接错误：" and the
    ''' error's message.
    ''' </summary>
    Public Function exp_sql_ConnectionString(ByVal DDNS As Boolean, ByVal compactString As String, ByVal db As String) As String
        Try
            Dim fields() As String = compactString.Split(","c)
            Dim host As String = fields(0)
            Dim ddnsPw As String = ""
            Dim pwAt As Integer = host.IndexOf("&pw=")
            If pwAt > -1 Then
                ddnsPw = IsEncryptString(host.Substring(pwAt + 4), 5, False)
                host = host.Substring(0, pwAt)
            End If

            If DDNS Then
                Dim answer As String
                Try
                    answer = New System.Net.WebClient().DownloadString(My.Settings.DDNSServer & "?name=" & Uri.EscapeDataString(host) & "&pw=" & Uri.EscapeDataString(ddnsPw)).Trim
                Catch ex As Exception
                    Return "WebF"
                End Try
                If answer = "F" Then
                    Return "F"
                End If
                host = answer
            End If

            Dim pw As String = fields(3)
            If pw = "v14" Then
                pw = My.Settings.V14Password
            ElseIf pw.Length > 0 Then
                pw = IsEncryptString(pw, 5, False)
            End If

            Dim dataSource As String = host
            Select Case fields(4).ToLower
                Case "", "mssqlserver", "null"
                Case Else
                    dataSource = dataSource & "\" & fields(4)
            End Select
            If fields(2).Length > 0 Then
                dataSource = dataSource & "," & fields(2)
            End If

            Dim builder As New SqlConnectionStringBuilder
            builder.DataSource = dataSource
            builder.InitialCatalog = If(db.Length > 0, db, fields(1))
            builder.UserID = If(fields.Length > 5, fields(5), "sa")
            builder.Password = pw
            Using sqlConnection As New SqlConnection(builder.ConnectionString)
                sqlConnection.Open()
            End Using
            Return builder.ConnectionString
        Catch ex As Exception
            Return "连接错误：" & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Runs SQL on conStr as one batch and returns the rows affected, or -1 when it fails.
    ''' </summary>
    Public Function SQL_quiry(ByVal conStr As String, ByVal SQL As String, ByVal ShowMsg As Boolean) As Integer
        Try
            Using sqlConnection As New SqlConnection(conStr)
                sqlConnection.Open()
                Using command As New SqlCommand(SQL, sqlConnection)
                    Return command.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            If ShowMsg Then
                MsgBox(ex.Message)
            End If
            Return -1
        End Try
    End Function
End Module
