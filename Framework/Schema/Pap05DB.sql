-- Pap05DB: framework tables. Statements are separated by GO lines.

CREATE TABLE M_CmmJimushoInfo (
    JimushoID NVARCHAR(10) NOT NULL PRIMARY KEY,
    Todofuken NVARCHAR(10) NULL,
    ExportFolderPath NVARCHAR(260) NULL
)
GO

INSERT INTO M_CmmJimushoInfo (JimushoID, Todofuken, ExportFolderPath) VALUES ('Jalnorex00', NULL, NULL)
GO

CREATE TABLE M_CmmKomonsakiInfo (
    JimushoID NVARCHAR(10) NOT NULL,
    NaibuID INT NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    Todofuken NVARCHAR(10) NULL,
    PRIMARY KEY (JimushoID, NaibuID)
)
GO

CREATE TABLE M_CmmTeishutsuZeimokuZeijimusho (
    ChihoKokyoCode NVARCHAR(6) NOT NULL,
    ZeimokuKbn NVARCHAR(3) NOT NULL,
    ZeimuJimushoCode NVARCHAR(10) NOT NULL,
    ToriatsukaiShichoName NVARCHAR(100) NULL,
    ORG2Name NVARCHAR(100) NULL,
    YukoKigenFrom NVARCHAR(8) NOT NULL,
    YukoKigenTo NVARCHAR(8) NOT NULL,
    YukoKigenFromTax NVARCHAR(8) NOT NULL,
    YukoKigenToTax NVARCHAR(8) NOT NULL,
    PRIMARY KEY (ChihoKokyoCode, ZeimokuKbn, ZeimuJimushoCode, YukoKigenFrom)
)
GO

CREATE TABLE M_CmmEltaxChihoKokyoInfo (
    ChihoKokyoCode NVARCHAR(6) NOT NULL PRIMARY KEY,
    TodofukenCode NVARCHAR(2) NOT NULL,
    ShikuchosonName NVARCHAR(50) NULL
)
GO

CREATE TABLE M_FwkHelp (
    HelpID NVARCHAR(100) NOT NULL,
    ControlID NVARCHAR(100) NOT NULL,
    HelpContext NVARCHAR(400) NULL,
    PRIMARY KEY (HelpID, ControlID)
)
GO

CREATE TABLE M_FwkUserInfo (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    Password NVARCHAR(100) NULL,
    HirobaUserID NVARCHAR(100) NULL,
    HirobaPassword NVARCHAR(100) NULL,
    HirobaMemberSetting NVARCHAR(1) NULL,
    KomonsakiBoxKbn BIT NULL,
    PRIMARY KEY (JimushoID, UserID)
)
GO

CREATE TABLE T_FwkJomonInfo (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    Informationfingerveins NVARCHAR(4000) NULL,
    Informationfingerveins2 NVARCHAR(4000) NULL,
    Informationfingerveins3 NVARCHAR(4000) NULL,
    Informationfingerveins4 NVARCHAR(4000) NULL,
    Informationfingerveins5 NVARCHAR(4000) NULL,
    Informationfingerveins6 NVARCHAR(4000) NULL,
    Informationfingerveins7 NVARCHAR(4000) NULL,
    Informationfingerveins8 NVARCHAR(4000) NULL,
    Informationfingerveins9 NVARCHAR(4000) NULL,
    Informationfingerveins10 NVARCHAR(4000) NULL,
    Comments NVARCHAR(100) NULL,
    Comments2 NVARCHAR(100) NULL,
    Comments3 NVARCHAR(100) NULL,
    Comments4 NVARCHAR(100) NULL,
    Comments5 NVARCHAR(100) NULL,
    Comments6 NVARCHAR(100) NULL,
    Comments7 NVARCHAR(100) NULL,
    Comments8 NVARCHAR(100) NULL,
    Comments9 NVARCHAR(100) NULL,
    Comments10 NVARCHAR(100) NULL,
    PRIMARY KEY (JimushoID, UserID)
)
GO

CREATE TABLE T_FwkVersionControl (
    JimushoID NVARCHAR(10) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    Revision NVARCHAR(30) NULL,
    PRIMARY KEY (JimushoID, SubSystemID)
)
GO

CREATE TABLE T_FwkKinoKyokaDispManageInfo (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    Revision1 INT NOT NULL,
    Revision2 INT NOT NULL,
    Revision3 INT NOT NULL,
    FormNodeID NVARCHAR(100) NOT NULL,
    ControlName NVARCHAR(100) NOT NULL,
    IchijiHihyojiFlg BIT NOT NULL,
    PRIMARY KEY (JimushoID, UserID, SubSystemID, Revision1, Revision2, Revision3, FormNodeID, ControlName)
)
GO

CREATE TABLE M_FwkKaiseiSplash (
    SubSystemID NVARCHAR(10) NOT NULL,
    DataVersion INT NOT NULL,
    Contents NVARCHAR(4000) NULL,
    PRIMARY KEY (SubSystemID, DataVersion)
)
GO

CREATE TABLE T_FwkKaiseiSplashHihyoji (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    DataVersion INT NOT NULL,
    PRIMARY KEY (JimushoID, UserID, SubSystemID, DataVersion)
)
GO

CREATE TABLE T_FwkLoginUser (
    JimushoID NVARCHAR(10) NOT NULL,
    TerminalGuid NVARCHAR(36) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    TerminalName NVARCHAR(50) NULL,
    LoginDatetime DATETIME NULL,
    RowVersion INT NULL,
    LastUpdateUserID NVARCHAR(20) NULL,
    LastUpdateTime DATETIME NULL,
    PRIMARY KEY (JimushoID, TerminalGuid)
)
GO

CREATE TABLE T_FwkMobileControl (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    CheckOutUserID NVARCHAR(20) NULL,
    CheckOutDate DATETIME NULL,
    IsTounen BIT NULL,
    PRIMARY KEY (JimushoID, KomonsakiID)
)
GO
