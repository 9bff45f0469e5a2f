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
    [AccountTransactionID] INT NULL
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
