-- Tables of the local database (GarratorDataContext), as the entity classes in this folder map
-- them. Applied once, one statement at a time, when the .sdf file is new.
CREATE TABLE [TicketHistory] (
    [TicketHistoryID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AccountID] INT NOT NULL,
    [TicketNumber] INT NULL,
    [Symbol] NVARCHAR(100) NULL,
    [OpenPrice] FLOAT NULL,
    [ClosePrice] FLOAT NULL,
    [Profit] MONEY NULL,
    [Commission] MONEY NULL,
    [OpenDateTime] DATETIME NULL,
    [CloseDateTime] DATETIME NULL,
    [IsPublished] BIT NULL,
    [CreationDateTime] DATETIME NULL,
    [Comment] NVARCHAR(100) NULL,
    [LotSize] FLOAT NULL,
    [MagicNumber] INT NULL,
    [StopLossPrice] FLOAT NULL,
    [TakeProfitPrice] FLOAT NULL,
    [Direction] INT NULL,
    [AccountTransactionID] INT NULL,
    [AccountBalance] DECIMAL(18,5) NULL,
    [AccountCurrency] NVARCHAR(10) NULL,
    [AccountEquity] DECIMAL(18,5) NULL,
    [AccountFreeMargin] DECIMAL(18,5) NULL,
    [AccountLeverage] INT NULL,
    [AccountMargin] DECIMAL(18,5) NULL,
    [AccountProfit] DECIMAL(18,5) NULL,
    [Expiration] DATETIME NULL,
    [Swap] DECIMAL(18,5) NULL,
    [AccountCommission] DECIMAL(18,5) NULL,
    [AccountCredit] DECIMAL(18,5) NULL,
    [AccountName] NVARCHAR(100) NULL,
    [AccountStopoutLevel] DECIMAL(18,5) NULL,
    [AccountStopoutMode] DECIMAL(18,5) NULL,
    [AccountTradeAllowed] DECIMAL(18,5) NULL,
    [AccountTradeExpert] DECIMAL(18,5) NULL,
    [BreakEven] DECIMAL(18,5) NULL,
    [PipValue] DECIMAL(18,5) NULL,
    [TickValue] DECIMAL(18,5) NULL,
    [PrimaryTakeProfit] DECIMAL(18,5) NULL,
    [SecondaryTakeProfit] DECIMAL(18,5) NULL,
    [LimitTakeProfit] DECIMAL(18,5) NULL,
    [TerciaryTakeProfit] DECIMAL(18,5) NULL,
    [TradeStandard] DECIMAL(18,5) NULL,
    [BEAtPips] INT NULL,
    [UseBEFlag] BIT NULL,
    [StopMovePips1] INT NULL,
    [StopMovePips2] INT NULL,
    [TP1LotSize] FLOAT NULL,
    [TP1PipsUpTrigger] INT NULL,
    [TP2LotSize] FLOAT NULL,
    [TP2PipsUpTrigger] INT NULL,
    [TP3LotSize] FLOAT NULL,
    [TP3PipsUpTrigger] INT NULL,
    [TrailingStop] INT NULL,
    [TrailTrigger] INT NULL
);

CREATE TABLE [OpenTicket] (
    [OpenTicketID] INT NOT NULL PRIMARY KEY,
    [TicketNumber] INT NULL,
    [AccountID] INT NULL
);

CREATE TABLE [Account] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AccountID] INT NULL,
    [AccountNumber] INT NULL,
    [BrokerName] NVARCHAR(100) NULL,
    [IsDemo] BIT NULL,
    [CreationDateTime] DATETIME NULL
);

CREATE TABLE [LogItemType] (
    [LogItemTypeID] INT NOT NULL PRIMARY KEY
);

CREATE TABLE [LogItem] (
    [LogItemID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LogTypeID] INT NULL,
    [Message] NVARCHAR(4000) NULL,
    [CreationDateTime] DATETIME NULL
);

CREATE TABLE [Ticket] (
    [TicketID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AccountID] INT NULL,
    [Ticket] INT NULL,
    [MagicNumber] INT NULL,
    [BrokerSymbol] NVARCHAR(100) NULL,
    [SystemSymbol] NVARCHAR(10) NULL,
    [SystemQuote] NVARCHAR(10) NULL,
    [IsCrossCurrency] BIT NULL
);
