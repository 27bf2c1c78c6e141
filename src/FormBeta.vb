' Copies invoiced orders, their detail lines, customers and products from a source SQL Server
' database (built from My.Settings.d1 and TextBoxYuan) into a target database (built from
' My.Settings.d2 and TextBoxMubiao), and offers buttons that reset or delete unbilled orders in
' the source. Each copy routine is a thin wrapper that passes a matching SELECT and parameterised
' INSERT to imp_datas, which streams rows from the source reader into the target. The auto routine
' runs the target wipe and then customers, orders and order details in that order on the UI
' thread. A timer separately shows total CPU load once a second.
Imports System.Data.SqlClient

Public Class FormBeta

    ''' <summary>
    ''' Created once with the form and sampled only by Timer1_Tick; the first NextValue call on a
    ''' processor counter returns 0, so the label reads 0 % until the second tick.
    ''' </summary>
    Dim CPUCounter As New PerformanceCounter("Processor", "% Processor Time", "_Total")
    Private Sub ButtonSQL1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSQL1.Click

        ' Runs against the source database. The first statement zeroes AlbaranID on every row of
        ' Orders; the second then, only for rows with no FacturaID (0 or NULL) and Status N'已结账',
        ' zeroes the payment and total columns and sets Status to N'锁定'.
        SQL_quiry(exp_sql_ConnectionString(My.Settings.d1, TextBoxYuan.Text, ""), "UPDATE Orders SET AlbaranID =0;UPDATE Orders SET AlbaranID =0, [PayMode]= 0,[Receivd]=0,[Cash]= 0,[VISA]= 0,[PayOthers]= 0,[Profits]=0,[SubTotal]=0,[Status]=N'锁定' WHERE ((FacturaID = 0) OR (FacturaID IS NULL)) and [Status]=N'已结账'", False)
    End Sub

    Private Sub ButtonCA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCA.Click
        ' Removes from the source the same set of rows that ButtonSQL1 resets: no FacturaID (0 or
        ' NULL) and Status N'已结账'.
        SQL_quiry(exp_sql_ConnectionString(My.Settings.d1, TextBoxYuan.Text, ""), "delete from Orders WHERE ((FacturaID = 0) OR (FacturaID IS NULL)) and [Status]=N'已结账'", False)
    End Sub


    ''' <summary>
    ''' Toggles the CPU display: stopping writes "--" so a stale percentage is not left on screen,
    ''' and starting sets the interval again before Start.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If (Timer1.Enabled = True) Then
            Timer1.Stop()
            Label2.Text = "--"
        Else
            Timer1.Interval = 1000
            Timer1.Start()
        End If


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick


        Dim cpuPercentage As Double = CPUCounter.NextValue
        ' The counter value is concatenated unformatted, so the label can show many decimal
        ' places.
        Label2.Text = cpuPercentage & " %"

    End Sub

    Private Sub FormBeta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The CPU display runs from form load until Button3 stops it.
        Timer1.Interval = 1000
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Copies every row returned by SelectSQl on the source into the target with insertSQL, logging
    ''' progress and errors to ListBoxInfo when one is given. Parameters are named "@" plus each
    ''' reader column name, so every column the SELECT returns, including aliases, must match a
    ''' placeholder in insertSQL. savetablename and CreateSQL are not read. When identity_insert is
    ''' True, tablename is used to allow explicit values in the target's identity column for the
    ''' duration of the copy.
    ''' </summary>
    Sub imp_datas(ByVal tablename As String, Optional ByVal savetablename As String = "", Optional ByVal SelectSQl As String = "", Optional ByVal CreateSQL As String = "", Optional ByVal insertSQL As String = "", Optional ByVal conStr As String = "", Optional ByVal ListBoxInfo As ListBox = Nothing, Optional ByVal identity_insert As Boolean = False)

        If (ListBoxInfo Is Nothing) = False Then
            ListBoxInfo.Items.Add(Now & "  imp_datas Start： " & tablename)
        End If

        ' An empty conStr falls back to the source connection; the target connection is always
        ' built from d2 and TextBoxMubiao and cannot be passed in.
        If (conStr.Length = 0) Then
            conStr = exp_sql_ConnectionString(My.Settings.d1, TextBoxYuan.Text, "")
        End If

        Dim sConStr As String = exp_sql_ConnectionString(My.Settings.d2, TextBoxMubiao.Text, "")

        Using sqlConnection As New SqlConnection(sConStr)
            Using tableCommand As SqlCommand = sqlConnection.CreateCommand

                Try

                    If (sqlConnection.State <> ConnectionState.Open) Then
                        sqlConnection.Open()
                    End If
                    Dim sqlConnection2 As New SqlConnection(conStr)

                    sqlConnection2.Open()
                    ' The default SELECT and INSERT copy invoiced Orders rows keeping their own
                    ' OrderID, unlike ord, which renumbers them.
                    If (SelectSQl.Length = 0) Then
                        SelectSQl = "Select OrderID,[CustomerID], [EmployeeID], [OrderDate],  [Final], [Status],  [FacturaID], [AlbaranID], [RequiredDate],  [ShipName], [ShipAddress],   [Remark],  [SubTotal], [ValueAddTax], [Receivd], [PayMode], [Cash], [VISA],  [PayOthers], [TaxInclude],  [Profits], [TaxC], [PriceBase],  [FacturaID2], [FacturaID3],  [Bank], [TaxType],   [PriceIncTax], [AttachTax],[ShipPostalCode],[Discount] from Orders  WHERE (FacturaID <> 0)  and [Status]=N'已结账' order by FacturaID"
                    End If

                    If (insertSQL.Length = 0) Then
                        insertSQL = "insert into Orders (OrderID,[CustomerID], [EmployeeID], [OrderDate],  [Final], [Status],  [FacturaID], [AlbaranID], [RequiredDate],  [ShipName], [ShipAddress],   [Remark],  [SubTotal], [ValueAddTax], [Receivd], [PayMode], [Cash], [VISA],  [PayOthers], [TaxInclude],  [Profits], [TaxC], [PriceBase],  [FacturaID2], [FacturaID3],  [Bank], [TaxType],   [PriceIncTax], [AttachTax],[ShipPostalCode],[Discount]) values(@OrderID,@CustomerID, @EmployeeID, @OrderDate,  @Final, @Status,  @FacturaID, @AlbaranID, @RequiredDate,  @ShipName, @ShipAddress,   @Remark,  @SubTotal, @ValueAddTax, @Receivd, @PayMode, @Cash, @VISA,  @PayOthers, @TaxInclude,  @Profits, @TaxC, @PriceBase,  @FacturaID2, @FacturaID3,  @Bank, @TaxType,   @PriceIncTax, @AttachTax,@ShipPostalCode,@Discount)"
                    End If

                    Dim Command As New SqlCommand(SelectSQl, sqlConnection2)
                    Dim reader As SqlDataReader

                    reader = Command.ExecuteReader()


                    If (identity_insert = True) Then
                        Try
                            ' tablename is concatenated into the statement as given, so leading
                            ' spaces such as " Customers" pass through; a failure here is logged
                            ' as 错误0 and the copy still proceeds.
                            tableCommand.CommandText = "set identity_insert " & tablename & " ON"
                            tableCommand.ExecuteNonQuery()
                        Catch ex As Exception
                            If (ListBoxInfo Is Nothing) = False Then
                                ListBoxInfo.Items.Add(Now & "  错误0： " & ex.Message)
                            End If
                        End Try

                    End If

                    ' The transaction is opened with plain T-SQL on tableCommand rather than an
                    ' SqlTransaction object, so every later insert on this connection joins it
                    ' until the COMMIT below.
                    tableCommand.CommandText = "BEGIN TRANSACTION"
                    tableCommand.ExecuteNonQuery()
                    tableCommand.CommandText = insertSQL


                    Dim icount As Integer = 0
                    ' Each source row is handled on its own: a failing insert is logged as 错误2 and
                    ' the loop moves on to the next row, so one bad row does not stop the copy.
                    While reader.Read()
                        Try
                            ' Builds one parameter per source column; a column whose value cannot
                            ' be read or added is logged as 错误1 and left out, which then makes
                            ' this row's insert fail if insertSQL names it.
                            For i As Integer = 0 To reader.FieldCount - 1 '每行列循环
                                Try
                                    Dim FieldValue As Object = DBNull.Value
                                    ' A DBNull column keeps the initial DBNull, so nulls are sent
                                    ' as NULL.
                                    If (reader.IsDBNull(i) = False) Then
                                        FieldValue = reader.GetValue(i)
                                    End If

                                    Dim FieldName As String = reader.GetName(i)


                                    Dim dbpar As New SqlParameter

                                    ' Example: in ord the source column FacturaID is aliased as
                                    ' OrderID, so a row with FacturaID 12 gets @OrderID = 12 and
                                    ' is inserted with OrderID 12.
                                    dbpar.ParameterName = "@" & FieldName
                                    dbpar.Value = FieldValue


                                    tableCommand.Parameters.Add(dbpar)
                                Catch ex As Exception
                                    If (ListBoxInfo Is Nothing) = False Then
                                        ListBoxInfo.Items.Add(Now & "  错误1： " & ex.Message)
                                    End If
                                End Try

                            Next


                            tableCommand.ExecuteNonQuery()
                            icount = icount + 1
                            ' Every 2000 inserted rows the counter resets, a "+2000" line is
                            ' logged and DoEvents lets the form repaint during long copies, since
                            ' the copy runs on the UI thread.
                            If (icount >= 2000) Then
                                icount = 0
                                If (ListBoxInfo Is Nothing) = False Then
                                    ListBoxInfo.Items.Add("    +2000")
                                End If

                                System.Windows.Forms.Application.DoEvents()
                            End If

                        Catch ex As Exception
                            If (ListBoxInfo Is Nothing) = False Then
                                ListBoxInfo.Items.Add(Now & "  错误2： " & ex.Message)
                            End If
                        End Try
                        ' Cleared after every row, including failed ones, so the next row does not
                        ' add a second parameter with the same name.
                        tableCommand.Parameters.Clear()
                    End While
                    reader.Close()
                    Command.Dispose()
                    sqlConnection2.Close()


                Catch ex As Exception
                    If (ListBoxInfo Is Nothing) = False Then
                        ListBoxInfo.Items.Add(Now & "  错误3： " & ex.Message)
                    End If
                End Try
                ' Runs in its own Try after the copy block, so COMMIT is issued even when the copy
                ' stopped early with 错误3, and the rows inserted up to that point are kept.
                Try
                    tableCommand.CommandText = "COMMIT"
                    tableCommand.ExecuteNonQuery()

                    ' Turned off only after COMMIT, so explicit identity values stay allowed for
                    ' every insert in the transaction; a failure is logged as 错误4.
                    If (identity_insert = True) Then
                        Try
                            tableCommand.CommandText = "set identity_insert " & tablename & " OFF"
                            tableCommand.ExecuteNonQuery()
                        Catch ex As Exception
                            If (ListBoxInfo Is Nothing) = False Then
                                ListBoxInfo.Items.Add(Now & "  错误4： " & ex.Message)
                            End If
                        End Try
                    End If

                    tableCommand.Dispose()
                    If (sqlConnection.State = ConnectionState.Open) Then
                        sqlConnection.Close()
                        sqlConnection.Dispose()
                    End If

                Catch ex As Exception
                    If (ListBoxInfo Is Nothing) = False Then
                        ListBoxInfo.Items.Add(Now & "  错误5： " & ex.Message)
                    End If
                End Try
            End Using
        End Using


        If (ListBoxInfo Is Nothing) = False Then
            ListBoxInfo.Items.Add(Now & "  imp_datas Fin： " & tablename)
        End If

    End Sub

    Private Sub ButtonORd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonORd.Click

        ord()
    End Sub
    ''' <summary>
    ''' Copies invoiced orders with identity insert on, using FacturaID as the target OrderID; a
    ''' source order 57 with FacturaID 12 becomes target order 12. Rows with FacturaID 0 are
    ''' excluded, which keeps the new OrderID from being 0.
    ''' </summary>
    Private Sub ord()

        imp_datas("Orders", "Orders", "Select FacturaID as OrderID,[CustomerID], [EmployeeID], [OrderDate],  [Final], [Status],  [FacturaID], [AlbaranID], [RequiredDate],  [ShipName], [ShipAddress],   [Remark],  [SubTotal], [ValueAddTax], [Receivd], [PayMode], [Cash], [VISA],  [PayOthers], [TaxInclude],  [Profits], [TaxC], [PriceBase],  [FacturaID2], [FacturaID3],  [Bank], [TaxType],   [PriceIncTax], [AttachTax],[ShipPostalCode],[Discount] from Orders  WHERE (FacturaID <> 0)  and [Status]=N'已结账' order by FacturaID", "", "insert into Orders (OrderID,[CustomerID], [EmployeeID], [OrderDate],  [Final], [Status],  [FacturaID], [AlbaranID], [RequiredDate],  [ShipName], [ShipAddress],   [Remark],  [SubTotal], [ValueAddTax], [Receivd], [PayMode], [Cash], [VISA],  [PayOthers], [TaxInclude],  [Profits], [TaxC], [PriceBase],  [FacturaID2], [FacturaID3],  [Bank], [TaxType],   [PriceIncTax], [AttachTax],[ShipPostalCode],[Discount]) values(@OrderID,@CustomerID, @EmployeeID, @OrderDate,  @Final, @Status,  @FacturaID, @AlbaranID, @RequiredDate,  @ShipName, @ShipAddress,   @Remark,  @SubTotal, @ValueAddTax, @Receivd, @PayMode, @Cash, @VISA,  @PayOthers, @TaxInclude,  @Profits, @TaxC, @PriceBase,  @FacturaID2, @FacturaID3,  @Bank, @TaxType,   @PriceIncTax, @AttachTax,@ShipPostalCode,@Discount)", , Me.ListBoxMSG, True)


    End Sub

    Private Sub ButtonOrd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOrd2.Click


        ord2()
    End Sub
    Private Sub ord2()
        ' Detail lines take their OrderID from the joined source order's FacturaID, matching the
        ' renumbering done in ord, so a line of source order 57 with FacturaID 12 is stored under
        ' order 12. Only lines of orders that ord copies are selected, and identity insert stays
        ' off here.
        imp_datas(" [Order Details]", " [Order Details]", "SELECT  Orders.FacturaID as OrderID, [Order Details].ProductID, [Order Details].BarCode, [Order Details].UserCode,[Order Details].ProductName, [Order Details].UnitPricePuchase, [Order Details].UnitPrice, [Order Details].Discount,[Order Details].EDiscount, [Order Details].Quantity, [Order Details].QuantityPerUnit2nd, [Order Details].QuantityPerUnit,[Order Details].Bultos2nd, [Order Details].Bultos, [Order Details].Tax, [Order Details].TaxC, [Order Details].PriceBase,[Order Details].PriceIncTax, [Order Details].fjson FROM    [Order Details] INNER JOIN Orders ON [Order Details].OrderID = Orders.OrderID WHERE (Orders.FacturaID <> 0)  and Orders.Status=N'已结账'  order by Orders.FacturaID ", , "INSERT INTO [Order Details] ([OrderID], [ProductID], [BarCode], [UserCode], [ProductName],[UnitPricePuchase], [UnitPrice], [Discount],[EDiscount],[Quantity],[QuantityPerUnit2nd],[QuantityPerUnit],[Bultos2nd],[Bultos] ,[Tax], [TaxC],[PriceBase],[PriceIncTax],[fjson] ) VALUES (@OrderID, @ProductID, @BarCode, @UserCode, @ProductName,@UnitPricePuchase, @UnitPrice, @Discount,@EDiscount,@Quantity,@QuantityPerUnit2nd,@QuantityPerUnit,@Bultos2nd,@Bultos ,@Tax, @TaxC,@PriceBase,@PriceIncTax,@fjson)", , Me.ListBoxMSG)
    End Sub

    Private Sub ButtonCUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCUS.Click


        cus()
    End Sub
    Private Sub cus()
        ' Copies all customers with their own CustomerID kept through identity insert; no filter
        ' is applied.
        imp_datas(" Customers", " Customers", "SELECT [CustomerID] ,[CompanyName],[ContactName],[Address],[AddressNumber],[City],[Region],[PostalCode],[Phone],[Fax],[Discount],[Remark],[TaxNumber],[TaxType],[AttachTax],[PriceType],[VIPID],[EmployeeID],[email],[Address2],[Address3],[Address4],[fjson]  FROM [Customers]  order by CustomerID ", , "INSERT INTO [Customers] ([CustomerID] ,[CompanyName],[ContactName],[Address],[AddressNumber],[City],[Region],[PostalCode],[Phone],[Fax],[Discount],[Remark],[TaxNumber],[TaxType],[AttachTax],[PriceType],[VIPID],[EmployeeID],[email],[Address2],[Address3],[Address4],[fjson] ) VALUES (@CustomerID ,@CompanyName,@ContactName,@Address,@AddressNumber,@City,@Region,@PostalCode,@Phone,@Fax,@Discount,@Remark,@TaxNumber,@TaxType,@AttachTax,@PriceType,@VIPID,@EmployeeID,@email,@Address2,@Address3,@Address4,@fjson)", , ListBoxMSG, True)
    End Sub

    Private Sub ButtonCra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCra.Click

        clea()
    End Sub
    Private Sub clea()
        ' Deletes every row of Orders, Order Details and Customers in the target only; Products is
        ' not cleared here.
        Dim sConStr As String = exp_sql_ConnectionString(My.Settings.d2, TextBoxMubiao.Text, "")
        SQL_quiry(sConStr, "delete from Orders", False)
        SQL_quiry(sConStr, "delete from  [Order Details]", False)
        SQL_quiry(sConStr, "delete from  Customers", False)


        If (ListBoxMSG Is Nothing) = False Then
            ListBoxMSG.Items.Add(Now & "  del_datas Fin ")
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click


        auto()
    End Sub
    ''' <summary>
    ''' Calls run one after another on the UI thread and each imp_datas returns only when its copy
    ''' is done, so the message box appears after every step has finished; errors inside the copies
    ''' are only logged to ListBoxMSG.
    ''' </summary>
    Private Sub auto()

        ' Wiping the target first avoids duplicate keys when the copies below reinsert explicit
        ' OrderID and CustomerID values.
        clea()

        cus()
        ord()
        ord2()
        MsgBox("Y")

    End Sub

    Private Sub ButtonPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPro.Click

        pro()
    End Sub
    Private Sub pro()
        ' Copies all products with ProductID kept through identity insert; this step is not part
        ' of auto.
        imp_datas(" Products", " Products", "SELECT ProductID,[UserCode], [BarCode], [ProductName],[ProductName2], [PricePurchase], [UnitPrice],[UnitPrice2],[UnitPrice3],[UnitPrice4], [ProductName3],[MarketingNO],Tax,QuantityPerUnit,QuantityPerUnit2nd  FROM Products  order by ProductID ", , "INSERT INTO Products (ProductID,[UserCode], [BarCode], [ProductName],[ProductName2], [PricePurchase], [UnitPrice],[UnitPrice2],[UnitPrice3],[UnitPrice4], [ProductName3],[MarketingNO],Tax,QuantityPerUnit,QuantityPerUnit2nd) VALUES (@ProductID,@UserCode,@BarCode,@ProductName,@ProductName2,@PricePurchase,@UnitPrice,@UnitPrice2,@UnitPrice3,@UnitPrice4,@ProductName3,@MarketingNO,@Tax,@QuantityPerUnit,@QuantityPerUnit2nd)", , ListBoxMSG, True)
    End Sub

    Private Sub LinkLabel16_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel16.LinkClicked

        Try
            ' Any exception from the dialog is swallowed, leaving TextBoxYuan unchanged; only an
            ' OK result replaces the source connection text.
            FormRemoteConStrAgente.ShowDialog()
            If (FormRemoteConStrAgente.DialogResult = Windows.Forms.DialogResult.OK) Then
                TextBoxYuan.Text = FormRemoteConStrAgente.constr
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        Try
            ' Same dialog as LinkLabel16, but an OK result fills TextBoxMubiao, the target
            ' connection text.
            FormRemoteConStrAgente.ShowDialog()
            If (FormRemoteConStrAgente.DialogResult = Windows.Forms.DialogResult.OK) Then
                TextBoxMubiao.Text = FormRemoteConStrAgente.constr
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Empties the a1 and a2 settings in memory; nothing in this form calls My.Settings.Save.
        My.Settings.a1 = ""
        My.Settings.a2 = ""
    End Sub
End Class
