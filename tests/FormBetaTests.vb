<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The main window's jobs, each through its own button on a shown FormBeta, against a source and a
' target database on the SQL Server stand-in.
Public Class FormBetaTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own pair of strings from
    ''' NewDatabase and its own FormBeta.
    ''' </summary>
    Private ReadOnly Source As String = NewDatabase()
    Private ReadOnly Target As String = NewDatabase()
    Private ReadOnly Form As cptools.FormBeta

    ''' <summary>
    ''' The settings are written before the form is created and shown, because
    ''' ClearEmptiesBothSavedStringsAndTheirTextboxes expects TextBoxYuan to hold Source straight
    ''' away.
    ''' </summary>
    Public Sub New()
        cptools.My.MySettings.Default.a1 = Source
        cptools.My.MySettings.Default.a2 = Target
        Form = New cptools.FormBeta
        Form.Show()
    End Sub

    ''' <summary>
    ''' Closing the form here keeps one test's FormBeta out of Application.OpenForms, where Answer
    ''' looks in the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
    End Sub

    ' Runs action on the first open form that fits, once the button's click has opened it.
    Public Shared Sub Answer(fits As Func(Of Form, Boolean), action As Action(Of Form))
        ' Tests call Answer before the click because the click does not return while the opened
        ' form is shown; the WinForms timer's Tick still runs in that form's message loop, and it
        ' stops at the first match so the action runs once.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If open.Visible AndAlso fits(open) Then
                                           timer.Stop()
                                           action(open)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Four closed or open orders get OrderIDs 1 to 4 in this order: 1 and 2 are 已结账 with FacturaID
    ''' 0 or NULL, 3 is 已结账 with invoice 12, and 4 has invoice 13 but is 未结账. The details give
    ''' orders 1, 3 and 4 one line each.
    ''' </summary>
    Private Const Orders As String = "insert into Orders (FacturaID, Status, AlbaranID, Cash, VISA, SubTotal, CustomerID) values (0, N'已结账', 3, 5, 6, 11, 7), (NULL, N'已结账', 3, 5, 6, 11, 7), (12, N'已结账', 3, 5, 6, 11, 7), (13, N'未结账', 3, 5, 6, 11, 9);" &
        "insert into [Order Details] (OrderID, ProductID, ProductName, Quantity) values (1, 4, N'不开票', 1), (3, 4, N'开票', 2), (4, 8, N'未结', 3)"
    ''' <summary>
    ''' The explicit ids 7 and 9 need IDENTITY_INSERT on SQL Server; the stub server drops these SET
    ''' statements.
    ''' </summary>
    Private Const Customers As String = "set identity_insert Customers ON;insert into Customers (CustomerID, CompanyName) values (7, N'Casa'), (9, N'Tienda');set identity_insert Customers OFF"

    <Fact>
    Public Sub CpuLoadIsShownEachSecondAndRefreshTogglesIt()
        ' Messages are pumped for up to three seconds so that Timer1's tick can write the load,
        ' which the pattern accepts with separators, an exponent or a minus sign.
        Dim until As DateTime = Now.AddSeconds(3)
        While Not Form.Label2.Text.EndsWith(" %") AndAlso Now < until
            Application.DoEvents()
        End While
        Assert.Matches("^[0-9.,E-]+ %$", Form.Label2.Text)
        ' Button3 toggles: the first click stops Timer1 and shows "--", and the second starts it
        ' again.
        Form.Button3.PerformClick()
        Assert.Equal("--", Form.Label2.Text)
        Assert.False(Form.Timer1.Enabled)
        Form.Button3.PerformClick()
        Assert.True(Form.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub ClearEmptiesBothSavedStringsAndTheirTextboxes()
        Assert.Equal(Source, Form.TextBoxYuan.Text)
        Form.Button1.PerformClick()
        Assert.Equal("", cptools.My.MySettings.Default.a1)
        Assert.Equal("", cptools.My.MySettings.Default.a2)
        Assert.Equal("", Form.TextBoxYuan.Text)
        Assert.Equal("", Form.TextBoxMubiao.Text)
    End Sub

    <Fact>
    Public Sub ChangeStatusLocksClosedOrdersWithoutInvoice()
        Execute(Source, Orders)
        Form.ButtonSQL1.PerformClick()
        ' Orders 1 and 2 are closed without an invoice, so they become 锁定 with AlbaranID, Cash,
        ' VISA and SubTotal zeroed; order 3 has invoice 12 and order 4 is not closed, so both stay
        ' as inserted.
        Assert.Equal({"1|0|0.0000|0.0000|0.0000|锁定", "2|0|0.0000|0.0000|0.0000|锁定", "3|0|5.0000|6.0000|11.0000|已结账", "4|0|5.0000|6.0000|11.0000|未结账"},
                     Rows(Source, "select OrderID, AlbaranID, Cash, VISA, SubTotal, Status from Orders order by OrderID"))
    End Sub

    <Fact>
    Public Sub XiaoADeletesClosedOrdersWithoutInvoice()
        Execute(Source, Orders)
        Form.ButtonCA.PerformClick()
        Assert.Equal({"3", "4"}, Rows(Source, "select OrderID from Orders order by OrderID"))
    End Sub

    <Fact>
    Public Sub CustomersAreCopiedWithTheirIds()
        Execute(Source, Customers)
        Form.ButtonCUS.PerformClick()
        Assert.Equal({"7|Casa", "9|Tienda"}, Rows(Target, "select CustomerID, CompanyName from Customers order by CustomerID"))
        Assert.Contains("imp_datas Start：  Customers", Form.ListBoxMSG.Items(0).ToString())
        Assert.Contains("imp_datas Fin：  Customers", Form.ListBoxMSG.Items(Form.ListBoxMSG.Items.Count - 1).ToString())
    End Sub

    <Fact>
    Public Sub AFailingRowIsLoggedAndTheOthersAreCopied()
        Execute(Source, Customers)
        ' The target already holds customer 7, so copying 7 must fail: the old name stays, 9 is
        ' still copied, and a log line containing 错误2 appears.
        Execute(Target, "set identity_insert Customers ON;insert into Customers (CustomerID, CompanyName) values (7, N'Vieja')")
        Form.ButtonCUS.PerformClick()
        Assert.Equal({"7|Vieja", "9|Tienda"}, Rows(Target, "select CustomerID, CompanyName from Customers order by CustomerID"))
        Assert.Contains(Form.ListBoxMSG.Items.Cast(Of Object), Function(item) item.ToString().Contains("错误2"))
    End Sub

    <Fact>
    Public Sub InvoicedClosedOrdersAreCopiedUnderTheirInvoiceNumber()
        Execute(Source, Orders)
        Form.ButtonORd.PerformClick()
        ' Only order 3 is both closed and invoiced, so it arrives as OrderID 12, its invoice
        ' number, with CustomerID 7 and SubTotal 11; RequiredDate and Discount must stay NULL.
        Assert.Equal({"12|12|7|11.0000|已结账"}, Rows(Target, "select OrderID, FacturaID, CustomerID, SubTotal, Status from Orders"))
        Assert.Equal({"12"}, Rows(Target, "select OrderID from Orders where RequiredDate is null and Discount is null"))
    End Sub

    <Fact>
    Public Sub OrderLinesFollowTheInvoiceNumbering()
        Execute(Source, Orders)
        Form.ButtonOrd2.PerformClick()
        ' Only the line of order 3 is copied, and it is renumbered to 12 like its order.
        Assert.Equal({"12|4|开票|2"}, Rows(Target, "select OrderID, ProductID, ProductName, Quantity from [Order Details]"))
    End Sub

    <Fact>
    Public Sub ProductsAreCopied()
        Execute(Source, "set identity_insert Products ON;insert into Products (ProductID, ProductName, UnitPrice, Tax) values (4, N'Pan', 1.25, 10), (8, N'Leche', 0.9, 4)")
        Form.ButtonPro.PerformClick()
        Assert.Equal({"4|Pan|1.2500|10", "8|Leche|0.9000|4"}, Rows(Target, "select ProductID, ProductName, UnitPrice, Tax from Products order by ProductID"))
    End Sub

    <Fact>
    Public Sub QingEmptiesTheTargetButItsProducts()
        Execute(Target, Orders & ";" & Customers & ";insert into Products (ProductName) values (N'Pan')")
        Form.ButtonCra.PerformClick()
        ' Orders, their lines and customers are emptied, while the one product is kept.
        Assert.Equal({"0|0|0|1"}, Rows(Target, "select (select count(*) from Orders), (select count(*) from [Order Details]), (select count(*) from Customers), (select count(*) from Products)"))
        Assert.Contains("del_datas Fin", Form.ListBoxMSG.Items(0).ToString())
    End Sub

    <Fact>
    Public Sub AutoEmptiesTheTargetThenCopiesCustomersOrdersAndLines()
        Execute(Source, Orders & ";" & Customers)
        ' The target starts with customers 7 and 9 and an order with invoice 99; the expected rows
        ' show them replaced by the copied ones, not added to.
        Execute(Target, Customers & ";insert into Orders (FacturaID) values (99)")
        Dim said As String = Nothing
        Answer(Function(open) TypeOf open Is cptools.FormBeta = False,
               Sub(box)
                   ' Reads every private String field of the opened form by reflection and joins
                   ' them, so the assertion below can find a field holding exactly "Y".
                   said = String.Join("|", box.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) f.GetValue(box)))
                   box.Close()
               End Sub)
        Form.Button5.PerformClick()
        Assert.Contains("Y", said.Split("|"c))
        Assert.Equal({"7", "9"}, Rows(Target, "select CustomerID from Customers order by CustomerID"))
        Assert.Equal({"12"}, Rows(Target, "select OrderID from Orders"))
        Assert.Equal({"12|开票"}, Rows(Target, "select OrderID, ProductName from [Order Details]"))
    End Sub

    <Fact>
    Public Sub ConnectionHelperFillsTheSourceTextboxOnOk()
        Answer(Function(open) TypeOf open Is cptools.FormRemoteConStrAgente,
               Sub(dialog)
                   Dim agente As cptools.FormRemoteConStrAgente = dialog
                   agente.TextBox1.Text = "h"
                   agente.OK_Button.PerformClick()
               End Sub)
        ' LinkLabel has no public way to raise a link click, so its protected OnLinkClicked is
        ' invoked by reflection with the first link.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form.LinkLabel16, {New LinkLabelLinkClickedEventArgs(Form.LinkLabel16.Links(0))})
        ' The helper's answer follows the compact order that exp_sql_ConnectionString splits: host
        ' "h", database ds_shop, port 1433, an empty password and instance sqlexpress.
        Assert.Equal("h,ds_shop,1433,,sqlexpress", Form.TextBoxYuan.Text)
        Assert.Equal(Target, Form.TextBoxMubiao.Text)
    End Sub
End Class
