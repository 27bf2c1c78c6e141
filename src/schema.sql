-- The tables that FormBeta copies and tidies, with the columns it names.
CREATE TABLE [Customers] (
    [CustomerID] int IDENTITY(1,1) PRIMARY KEY,
    [CompanyName] nvarchar(100), [ContactName] nvarchar(100), [Address] nvarchar(200),
    [AddressNumber] nvarchar(20), [City] nvarchar(50), [Region] nvarchar(50), [PostalCode] nvarchar(20),
    [Phone] nvarchar(50), [Fax] nvarchar(50), [Discount] float, [Remark] nvarchar(200),
    [TaxNumber] nvarchar(50), [TaxType] int, [AttachTax] bit, [PriceType] int, [VIPID] nvarchar(50),
    [EmployeeID] int, [email] nvarchar(100), [Address2] nvarchar(200), [Address3] nvarchar(200),
    [Address4] nvarchar(200), [fjson] nvarchar(4000)
);

CREATE TABLE [Orders] (
    [OrderID] int IDENTITY(1,1) PRIMARY KEY,
    [CustomerID] int, [EmployeeID] int, [OrderDate] datetime, [Final] bit, [Status] nvarchar(20),
    [FacturaID] int, [AlbaranID] int, [RequiredDate] datetime, [ShipName] nvarchar(100),
    [ShipAddress] nvarchar(200), [Remark] nvarchar(200), [SubTotal] money, [ValueAddTax] money,
    [Receivd] money, [PayMode] int, [Cash] money, [VISA] money, [PayOthers] money, [TaxInclude] bit,
    [Profits] money, [TaxC] money, [PriceBase] money, [FacturaID2] int, [FacturaID3] int,
    [Bank] money, [TaxType] int, [PriceIncTax] bit, [AttachTax] bit, [ShipPostalCode] nvarchar(20),
    [Discount] float
);

CREATE TABLE [Order Details] (
    [OrderID] int, [ProductID] int, [BarCode] nvarchar(50), [UserCode] nvarchar(50),
    [ProductName] nvarchar(100), [UnitPricePuchase] money, [UnitPrice] money, [Discount] float,
    [EDiscount] money, [Quantity] float, [QuantityPerUnit2nd] float, [QuantityPerUnit] float,
    [Bultos2nd] float, [Bultos] float, [Tax] float, [TaxC] money, [PriceBase] money,
    [PriceIncTax] bit, [fjson] nvarchar(4000)
);

CREATE TABLE [Products] (
    [ProductID] int IDENTITY(1,1) PRIMARY KEY,
    [UserCode] nvarchar(50), [BarCode] nvarchar(50), [ProductName] nvarchar(100),
    [ProductName2] nvarchar(100), [PricePurchase] money, [UnitPrice] money, [UnitPrice2] money,
    [UnitPrice3] money, [UnitPrice4] money, [ProductName3] nvarchar(100), [MarketingNO] nvarchar(50),
    [Tax] float, [QuantityPerUnit] float, [QuantityPerUnit2nd] float
);
