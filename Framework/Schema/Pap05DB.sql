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

-- Guide view over the eLTax local bodies (NarrowCode/NarrowName: prefecture; Code/Name: the body)
CREATE VIEW V_FwkGuideEltaxChihoKokyo AS
SELECT TodofukenCode AS NarrowCode, TodofukenCode AS NarrowName, ChihoKokyoCode AS Code, ShikuchosonName AS Name
FROM M_CmmEltaxChihoKokyoInfo
GO

-- System flags (ePAPSetupFlg, DwldSetupFlg, BackupExclusion)
CREATE TABLE M_FwkSystemFlag (
    FlagName NVARCHAR(50) NOT NULL PRIMARY KEY,
    FlagValue BIT NOT NULL
)
GO

CREATE TABLE M_FwkUserSetting (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    IsKomonsakiUser BIT NULL,
    SupplyOrderFlg BIT NULL,
    SupplyOrderID NVARCHAR(100) NULL,
    SupplyOrderPassword NVARCHAR(100) NULL,
    PrintItemSettingKbn NVARCHAR(10) NULL,
    ZaiUserSetteiMenuKbn NVARCHAR(10) NULL,
    NkyUserSetteiMenuKbn NVARCHAR(10) NULL,
    PRIMARY KEY (JimushoID, UserID)
)
GO

CREATE TABLE M_FwkKomonsakiPermission (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    PRIMARY KEY (JimushoID, KomonsakiID, SubSystemID, UserID)
)
GO

CREATE TABLE M_FwkMobileUser (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    PRIMARY KEY (JimushoID, UserID)
)
GO

CREATE TABLE M_FwkMyNumberExcludeKomonsaki (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    PRIMARY KEY (JimushoID, KomonsakiID)
)
GO

CREATE TABLE T_FwkExclusion (
    ExclusionGuid NVARCHAR(36) NOT NULL PRIMARY KEY,
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NULL,
    SubSystemID NVARCHAR(10) NULL,
    FuncID NVARCHAR(100) NULL,
    UserID NVARCHAR(20) NOT NULL,
    RegistDate DATETIME NULL
)
GO

CREATE TABLE T_FwkMessageBoard (
    MessageBoardGUID NVARCHAR(36) NOT NULL PRIMARY KEY,
    JimushoID NVARCHAR(10) NOT NULL,
    Title NVARCHAR(100) NULL,
    Contents NVARCHAR(4000) NULL,
    JimushoNameAddKbn BIT NULL,
    RegistUserID NVARCHAR(20) NULL,
    RegistDate DATETIME NULL
)
GO

CREATE TABLE T_FwkMessageBoardUser (
    MessageBoardGUID NVARCHAR(36) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    ReadFlg BIT NULL,
    PRIMARY KEY (MessageBoardGUID, UserID)
)
GO

CREATE TABLE T_FwkProcessLog (
    LogNumber INT NOT NULL,
    JimushoID NVARCHAR(10) NULL,
    UserID NVARCHAR(20) NULL,
    SubSystemID NVARCHAR(10) NULL,
    KomonsakiID NVARCHAR(10) NULL,
    ClassName NVARCHAR(200) NULL,
    ProcessName NVARCHAR(200) NULL,
    StartDateTime DATETIME NULL,
    EndDateTime DATETIME NULL
)
GO

CREATE TABLE T_FwkSaiban (
    JimushoID NVARCHAR(10) NOT NULL,
    NumberKey NVARCHAR(50) NOT NULL,
    CurrentNumber INT NOT NULL,
    PRIMARY KEY (JimushoID, NumberKey)
)
GO

CREATE TABLE T_FwkLogSaiban (
    JimushoID NVARCHAR(10) NOT NULL,
    NumberKey NVARCHAR(50) NOT NULL,
    CurrentNumber INT NOT NULL,
    PRIMARY KEY (JimushoID, NumberKey)
)
GO

CREATE TABLE M_CmmBank (
    BankKyodoCode NVARCHAR(4) NOT NULL PRIMARY KEY,
    CategoryNumber NVARCHAR(2) NOT NULL,
    DisplayNumber NVARCHAR(4) NOT NULL,
    BankName NVARCHAR(50) NOT NULL
)
GO

CREATE TABLE M_CmmZeimusho (
    ZeimushoNumber NVARCHAR(5) NOT NULL PRIMARY KEY,
    ZeimushoName NVARCHAR(50) NOT NULL
)
GO

CREATE TABLE M_CmmZipCode (
    ZipCode NVARCHAR(7) NOT NULL,
    ShikuchosonKbn NVARCHAR(1) NOT NULL,
    ShikuchosonCode NVARCHAR(6) NOT NULL,
    Todofuken NVARCHAR(10) NOT NULL,
    Shikuchoson NVARCHAR(50) NULL,
    Choiki NVARCHAR(100) NULL,
    PRIMARY KEY (ZipCode, ShikuchosonKbn, ShikuchosonCode)
)
GO

CREATE TABLE M_FwkFixGuide (
    FormID NVARCHAR(100) NOT NULL,
    Code NVARCHAR(20) NOT NULL,
    Name NVARCHAR(200) NULL,
    PRIMARY KEY (FormID, Code)
)
GO

CREATE TABLE M_FwkCoReportsKanri (
    ClassName NVARCHAR(200) NOT NULL PRIMARY KEY,
    FormFileName NVARCHAR(260) NOT NULL
)
GO

CREATE TABLE M_FwkReportList (
    ClassName NVARCHAR(200) NOT NULL PRIMARY KEY,
    SubSystemID NVARCHAR(10) NOT NULL,
    GroupCode NVARCHAR(20) NOT NULL,
    FormName NVARCHAR(100) NOT NULL,
    DisplayOrder INT NOT NULL,
    TrademarkUse BIT NOT NULL
)
GO

CREATE TABLE T_FwkPrintBusu (
    JimushoID NVARCHAR(10) NOT NULL,
    ClassName NVARCHAR(200) NOT NULL,
    Busu INT NOT NULL,
    PRIMARY KEY (JimushoID, ClassName)
)
GO

CREATE TABLE M_FwkPrintItemDefault (
    ClassName NVARCHAR(200) NOT NULL,
    PrintItemID NVARCHAR(50) NOT NULL,
    PrintValue NVARCHAR(200) NULL,
    PRIMARY KEY (ClassName, PrintItemID)
)
GO

CREATE TABLE T_FwkPrintItemSetting (
    JimushoID NVARCHAR(10) NOT NULL,
    ClassName NVARCHAR(200) NOT NULL,
    PrintItemID NVARCHAR(50) NOT NULL,
    PrintValue NVARCHAR(200) NULL,
    PRIMARY KEY (JimushoID, ClassName, PrintItemID)
)
GO

CREATE TABLE T_FwkOutputInitSetting (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    OutputInitSetting INT NOT NULL,
    PRIMARY KEY (JimushoID, UserID)
)
GO

CREATE TABLE T_FwkJimushoShohyo (
    JimushoID NVARCHAR(10) NOT NULL PRIMARY KEY,
    Shohyo VARBINARY(MAX) NOT NULL
)
GO

CREATE TABLE T_FwkKomonsakiShohyo (
    JimushoID NVARCHAR(10) NOT NULL,
    NaibuID INT NOT NULL,
    Shohyo VARBINARY(MAX) NOT NULL,
    PRIMARY KEY (JimushoID, NaibuID)
)
GO

CREATE TABLE M_FwkMessageInfo (
    MessageID NVARCHAR(20) NOT NULL PRIMARY KEY,
    Title NVARCHAR(100) NULL,
    Message NVARCHAR(1000) NOT NULL,
    Icon INT NOT NULL,
    Buttons INT NOT NULL
)
GO

CREATE TABLE T_FwkTreeCheckState (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    GamenID NVARCHAR(100) NOT NULL,
    NodeKey NVARCHAR(200) NOT NULL,
    Checked BIT NOT NULL,
    PRIMARY KEY (JimushoID, UserID, GamenID, NodeKey)
)
GO

CREATE TABLE T_FwkFreeeLogin (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    FreeeID NVARCHAR(256) NULL,
    PRIMARY KEY (JimushoID, UserID)
)
GO

CREATE TABLE T_FwkYurikagoLogin (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    LoginID NVARCHAR(256) NULL,
    Password NVARCHAR(256) NULL,
    PRIMARY KEY (JimushoID, UserID)
)
GO

CREATE TABLE T_FwkYurikagoSystemInfo (
    JimushoID NVARCHAR(10) NOT NULL PRIMARY KEY,
    JimushoRenkeiKbn INT NULL,
    LoginID NVARCHAR(256) NULL,
    Password NVARCHAR(256) NULL,
    NumberHokankoURL NVARCHAR(400) NULL
)
GO

CREATE TABLE T_FwkYurikagoKomonsakiRenkei (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    RenkeiKbn INT NULL,
    RenkeiStatus INT NULL,
    PRIMARY KEY (JimushoID, KomonsakiID)
)
GO

CREATE TABLE T_FwkYurikagoJournal (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    UpdateDate DATETIME NULL
)
GO

CREATE TABLE T_FwkDwldControl (
    JimushoID NVARCHAR(10) NOT NULL PRIMARY KEY,
    DwldControlInfo NVARCHAR(400) NULL
)
GO

CREATE TABLE T_FwkDwldNoticeControl (
    NoticeID NVARCHAR(36) NOT NULL PRIMARY KEY,
    UseNoticeFlg NVARCHAR(1) NOT NULL,
    DownloadType INT NOT NULL,
    Title NVARCHAR(200) NULL,
    Contents NVARCHAR(4000) NULL,
    NoticeDate DATETIME NULL
)
GO

CREATE TABLE T_FwkePAPInfo (
    InfoID NVARCHAR(36) NOT NULL PRIMARY KEY,
    Title NVARCHAR(200) NULL,
    Contents NVARCHAR(4000) NULL,
    JuyoDispFlg BIT NOT NULL,
    InfoDate DATETIME NULL
)
GO

CREATE TABLE T_FwkSystemInfo (
    JimushoID NVARCHAR(10) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    SubSystemName NVARCHAR(100) NULL,
    Revision NVARCHAR(30) NULL,
    UpdateNoticeKbn BIT NOT NULL,
    PRIMARY KEY (JimushoID, SubSystemID)
)
GO

CREATE TABLE T_FwkUpdateHistory (
    JimushoID NVARCHAR(10) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    Revision NVARCHAR(30) NOT NULL,
    UpdateDate DATETIME NULL,
    Contents NVARCHAR(4000) NULL,
    PRIMARY KEY (JimushoID, SubSystemID, Revision)
)
GO

CREATE TABLE T_FwkVersionHistory (
    JimushoID NVARCHAR(10) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    Revision NVARCHAR(30) NOT NULL,
    DataVersion INT NOT NULL,
    FromJigyoNendo DATETIME NULL,
    ToJigyoNendo DATETIME NULL,
    PRIMARY KEY (JimushoID, SubSystemID, Revision)
)
GO

CREATE TABLE T_FwkLicense (
    JimushoID NVARCHAR(10) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    Version NVARCHAR(20) NOT NULL,
    LicenseKey NVARCHAR(100) NULL,
    FromKigen DATETIME NULL,
    ToKigen DATETIME NULL,
    PRIMARY KEY (JimushoID, SubSystemID, Version)
)
GO

-- Client (komonsaki) data per NaibuID beside M_CmmKomonsakiInfo: subsystem, year, use flag, transfer links, group,
-- the tax accountant in charge (FwkKomonsakiUtilLogic)
CREATE TABLE T_FwkKomonsakiSubSystem (
    JimushoID NVARCHAR(10) NOT NULL,
    NaibuID INT NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    KomonsakiName NVARCHAR(100) NULL,
    JigyoNendo INT NULL,
    UseFlg INT NOT NULL DEFAULT 1,
    ZennenNaibuID INT NULL,
    ParentNaibuID INT NULL,
    GroupID NVARCHAR(20) NULL,
    KanyoZeirishiName NVARCHAR(50) NULL,
    KanyoZeirishiKataGaki NVARCHAR(50) NULL,
    ChokusetsuJyuninFlg INT NOT NULL DEFAULT 0,
    PRIMARY KEY (JimushoID, NaibuID)
)
GO

CREATE TABLE T_FwkShoriKbn (
    JimushoID NVARCHAR(10) NOT NULL,
    NaibuID INT NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    ShoriKbn INT NOT NULL DEFAULT 0,
    DataVersion INT NOT NULL DEFAULT 0,
    LastUpdateTime DATETIME NULL,
    PRIMARY KEY (JimushoID, NaibuID, SubSystemID)
)
GO

CREATE TABLE M_FwkSubSystemDataVersion (
    SubSystemID NVARCHAR(10) NOT NULL PRIMARY KEY,
    DataVersion INT NOT NULL
)
GO

CREATE TABLE M_FwkTableVersion (
    TableName NVARCHAR(100) NOT NULL PRIMARY KEY,
    UpdateVersion NVARCHAR(20) NOT NULL
)
GO

CREATE TABLE T_FwkKomonsakiShimebi (
    JimushoID NVARCHAR(10) NOT NULL,
    NaibuID INT NOT NULL,
    Shimebi INT NOT NULL,
    PRIMARY KEY (JimushoID, NaibuID, Shimebi)
)
GO

CREATE TABLE M_CmmKomonsakiValue (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    ValueName NVARCHAR(50) NOT NULL,
    Value NVARCHAR(400) NULL,
    PRIMARY KEY (JimushoID, KomonsakiID, ValueName)
)
GO

CREATE TABLE M_CmmZeirishi (
    JimushoID NVARCHAR(10) NOT NULL,
    ZeirishiName NVARCHAR(50) NOT NULL,
    KataGaki NVARCHAR(50) NULL,
    JimushoName NVARCHAR(100) NULL,
    DaihyoFlg INT NOT NULL DEFAULT 0,
    PRIMARY KEY (JimushoID, ZeirishiName)
)
GO

CREATE TABLE T_DssXmlInfo (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    Data NVARCHAR(400) NULL
)
GO

CREATE TABLE T_DssEtaxTenpu (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    Data NVARCHAR(400) NULL
)
GO

CREATE TABLE T_DssEtaxTenpuJiyo (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    Data NVARCHAR(400) NULL
)
GO

CREATE TABLE T_DssEtaxShinkokuTokureiTodokede (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    Data NVARCHAR(400) NULL
)
GO

CREATE TABLE T_DssAutoDirectSetteiEtax (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    Data NVARCHAR(400) NULL
)
GO

CREATE TABLE T_DssELtaxRiyoTodokedeNew (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    Data NVARCHAR(400) NULL
)
GO

CREATE TABLE T_DssELtaxRiyoTodokedeNewMeisai (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    Data NVARCHAR(400) NULL
)
GO

CREATE TABLE T_DssKomonsakiIDRireki (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    Data NVARCHAR(400) NULL
)
GO

CREATE TABLE T_FwkSubSystemPassword (
    JimushoID NVARCHAR(10) NOT NULL,
    KomonsakiID NVARCHAR(10) NOT NULL,
    SubSystemID NVARCHAR(10) NULL,
    Password NVARCHAR(100) NULL
)
GO

-- Users with management permission (MenuBase F3), functions each user may use per subsystem (menu buttons)
CREATE TABLE M_FwkManagementPermission (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    PRIMARY KEY (JimushoID, UserID)
)
GO

CREATE TABLE M_FwkFuncPermission (
    JimushoID NVARCHAR(10) NOT NULL,
    UserID NVARCHAR(20) NOT NULL,
    SubSystemID NVARCHAR(10) NOT NULL,
    FuncID NVARCHAR(100) NOT NULL,
    PRIMARY KEY (JimushoID, UserID, SubSystemID, FuncID)
)
GO

-- Input guides (prefectures, bank categories and banks, eLTax destinations)
CREATE TABLE M_CmmTodofukenCode (
    TodofukenCode NVARCHAR(2) NOT NULL PRIMARY KEY,
    TodofukenName NVARCHAR(10) NOT NULL
)
GO

INSERT INTO M_CmmTodofukenCode (TodofukenCode, TodofukenName) VALUES
('01', N'北海道'),
('02', N'青森県'),
('03', N'岩手県'),
('04', N'宮城県'),
('05', N'秋田県'),
('06', N'山形県'),
('07', N'福島県'),
('08', N'茨城県'),
('09', N'栃木県'),
('10', N'群馬県'),
('11', N'埼玉県'),
('12', N'千葉県'),
('13', N'東京都'),
('14', N'神奈川県'),
('15', N'新潟県'),
('16', N'富山県'),
('17', N'石川県'),
('18', N'福井県'),
('19', N'山梨県'),
('20', N'長野県'),
('21', N'岐阜県'),
('22', N'静岡県'),
('23', N'愛知県'),
('24', N'三重県'),
('25', N'滋賀県'),
('26', N'京都府'),
('27', N'大阪府'),
('28', N'兵庫県'),
('29', N'奈良県'),
('30', N'和歌山県'),
('31', N'鳥取県'),
('32', N'島根県'),
('33', N'岡山県'),
('34', N'広島県'),
('35', N'山口県'),
('36', N'徳島県'),
('37', N'香川県'),
('38', N'愛媛県'),
('39', N'高知県'),
('40', N'福岡県'),
('41', N'佐賀県'),
('42', N'長崎県'),
('43', N'熊本県'),
('44', N'大分県'),
('45', N'宮崎県'),
('46', N'鹿児島県'),
('47', N'沖縄県')
GO

CREATE TABLE M_CmmBankCategory (
    CategoryNumber NVARCHAR(2) NOT NULL PRIMARY KEY,
    BankCategory NVARCHAR(50) NOT NULL,
    IsHidden BIT NOT NULL
)
GO

INSERT INTO M_CmmBankCategory (CategoryNumber, BankCategory, IsHidden) VALUES
('01', N'都市銀行', 0),
('02', N'地方銀行', 0),
('03', N'信用金庫', 0),
('09', N'その他', 1)
GO

INSERT INTO M_CmmBank (BankKyodoCode, CategoryNumber, DisplayNumber, BankName) VALUES
('0001', '01', '0001', N'みずほ銀行'),
('0005', '01', '0005', N'三菱ＵＦＪ銀行'),
('0009', '01', '0009', N'三井住友銀行'),
('0116', '02', '0116', N'北海道銀行'),
('0117', '02', '0117', N'青森銀行'),
('1001', '03', '1001', N'北海道信用金庫'),
('1310', '03', '1310', N'東京信用金庫')
GO

INSERT INTO M_CmmEltaxChihoKokyoInfo (ChihoKokyoCode, TodofukenCode, ShikuchosonName) VALUES
('13000', '13', N'東京都'),
('13104', '13', N'新宿区'),
('13101', '13', N'千代田区'),
('14000', '14', N'神奈川県'),
('14100', '14', N'横浜市')
GO

INSERT INTO M_CmmTeishutsuZeimokuZeijimusho (ChihoKokyoCode, ZeimokuKbn, ZeimuJimushoCode, ToriatsukaiShichoName, ORG2Name, YukoKigenFrom, YukoKigenTo, YukoKigenFromTax, YukoKigenToTax) VALUES
('13000', '102', '130010', N'千代田都税事務所', N'東京都主税局', '20000101', '99991231', '20000101', '99991231'),
('13000', '102', '130020', N'新宿都税事務所', N'東京都主税局', '20000101', '99991231', '20000101', '99991231'),
('13104', '504', '131040', N'新宿区役所', N'新宿区', '20000101', '99991231', '20000101', '99991231'),
('13101', '504', '131010', N'千代田区役所', N'千代田区', '20000101', '99991231', '20000101', '99991231'),
('14000', '102', '140010', N'横浜中県税事務所', N'神奈川県税務課', '20000101', '99991231', '20000101', '99991231'),
('14100', '504', '141000', N'横浜市役所', N'横浜市', '20000101', '99991231', '20000101', '99991231')
GO

-- Guide view over the eLTax destinations (NarrowCode/NarrowName: tax type; Code: local body; Name: office)
CREATE VIEW V_FwkGuideEltaxTeishutsusaki AS
SELECT ZeimokuKbn AS NarrowCode, ZeimokuKbn AS NarrowName, ChihoKokyoCode AS Code, ToriatsukaiShichoName AS Name, ZeimuJimushoCode
FROM M_CmmTeishutsuZeimokuZeijimusho
WHERE YukoKigenFrom <= CONVERT(NVARCHAR(8), GETDATE(), 112) AND YukoKigenTo >= CONVERT(NVARCHAR(8), GETDATE(), 112)
  AND YukoKigenFromTax <= CONVERT(NVARCHAR(8), GETDATE(), 112) AND YukoKigenToTax >= CONVERT(NVARCHAR(8), GETDATE(), 112)
GO
