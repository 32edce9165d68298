-- NMDB: My Number (personal number) data, its numbering and its logs. Statements are separated by GO lines.

CREATE TABLE T_FwkMyNumber (
    JimushoID NVARCHAR(10) NOT NULL,
    NumberID INT NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    MyNumber NVARCHAR(12) NULL,
    PRIMARY KEY (JimushoID, NumberID)
)
GO

CREATE TABLE T_FwkMyNumberBasicInfo (
    JimushoID NVARCHAR(10) NOT NULL,
    NumberID INT NOT NULL,
    Name NVARCHAR(100) NULL,
    PRIMARY KEY (JimushoID, NumberID)
)
GO

CREATE TABLE T_FwkMyNumberRiyo (
    JimushoID NVARCHAR(10) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    NaibuID INT NOT NULL,
    NumberID INT NOT NULL,
    PRIMARY KEY (JimushoID, SubSystemID, NaibuID, NumberID)
)
GO

CREATE TABLE T_FwkMyNumberSaiban (
    JimushoID NVARCHAR(10) NOT NULL PRIMARY KEY,
    CurrentNumber INT NOT NULL
)
GO

CREATE TABLE T_FwkMyNumberLogSaiban (
    JimushoID NVARCHAR(10) NOT NULL,
    Nendo INT NOT NULL,
    CurrentNumber INT NOT NULL,
    PRIMARY KEY (JimushoID, Nendo)
)
GO

CREATE TABLE T_FwkMyNumberLog (
    JimushoID NVARCHAR(10) NOT NULL,
    Nendo INT NOT NULL,
    LogNo INT NOT NULL,
    LogDate DATETIME NULL,
    UserID NVARCHAR(20) NULL,
    ShoriKbn NVARCHAR(10) NULL,
    ShoriText NVARCHAR(200) NULL,
    KomonsakiID NVARCHAR(10) NULL,
    KomonsakiName NVARCHAR(100) NULL,
    NumberID INT NULL,
    PRIMARY KEY (JimushoID, Nendo, LogNo)
)
GO

CREATE TABLE T_FwkPersonalInfoLog (
    JimushoID NVARCHAR(10) NOT NULL,
    Nendo INT NOT NULL,
    LogNo INT NOT NULL,
    LogDate DATETIME NULL,
    UserID NVARCHAR(20) NULL,
    ShoriText NVARCHAR(200) NULL,
    KomonsakiID NVARCHAR(10) NULL,
    KomonsakiName NVARCHAR(100) NULL,
    PRIMARY KEY (JimushoID, Nendo, LogNo)
)
GO

CREATE TABLE T_FwkMyNumberLock (
    JimushoID NVARCHAR(10) NOT NULL PRIMARY KEY,
    LockStatus INT NOT NULL
)
GO

CREATE TABLE T_FwkMyNumberInputUser (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    PRIMARY KEY (JimushoID, UserID)
)
GO
