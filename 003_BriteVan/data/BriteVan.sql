-- BriteVan.mdb: the memorial-service records, in Jet's column types (built with sqlite3).
CREATE TABLE MasterGyouji (ID LONG, EchoName TEXT(50), JisshiDate1 DATETIME, JisshiDate2 DATETIME, JisshiDate3 DATETIME,
  ToubaName1 TEXT(50), ToubaName2 TEXT(50), ToubaName3 TEXT(50), ToubaName4 TEXT(50), Bikou TEXT(255),
  Koumoku1 TEXT(50), Koumoku2 TEXT(50), DisplayOrderNo LONG,
  ToubaKingaku1 LONG, ToubaKingaku2 LONG, ToubaKingaku3 LONG, ToubaKingaku4 LONG);
CREATE TABLE EchoBeliever (ID LONG, GyoujiID LONG, HouseNo LONG, Setainushi TEXT(50), SetainushiKana TEXT(50),
  Seshu TEXT(50), SeshuKana TEXT(50), PostalCode TEXT(10), Address1 TEXT(100), Address2 TEXT(100), Telephone TEXT(20),
  SeiriNo TEXT(50), Kubun1 YESNO, Kubun2 YESNO, MasterID LONG, SectionCD LONG, SectionName TEXT(50), Kingaku LONG,
  Assortment TEXT(50), AcreCD LONG, AcreName TEXT(50), AcreLine TEXT(50), AcreNo TEXT(50), PostFG YESNO,
  Hyoujijun LONG, Yagou TEXT(20), TimeZone TEXT(30), SlipNo LONG);
CREATE TABLE EchoList (ID LONG, GyoujiID LONG, BelieverID LONG, JisshiDate1 DATETIME, JisshiDate2 DATETIME, HouseNo LONG,
  Setainushi TEXT(50), SetainushiKana TEXT(50), Seshu TEXT(50), SeshuKana TEXT(50),
  PostalCode TEXT(10), Address1 TEXT(100), Address2 TEXT(100), Telephone TEXT(20),
  Touba1 LONG, Touba2 LONG, Touba3 LONG, Touba4 LONG, EchoKB YESNO, ToubaKB YESNO, Kaimyou TEXT(50), KaimyouKana TEXT(50),
  Hyoujijun LONG, Bikou TEXT(255), Bikou2 TEXT(255), Bikou3 TEXT(255), SeiriNo TEXT(50),
  Kubun1 YESNO, Kubun2 YESNO, Kubun3 YESNO, Kubun4 YESNO, Kubun5 YESNO, GenzaiID LONG, Number1 LONG, Number2 LONG, Number3 LONG,
  Ninzuu LONG, Kingaku LONG, DeathDate DATETIME, Zokugara TEXT(50), DeathAge LONG, BelieverName TEXT(50),
  BelieverNameKana TEXT(50), Sex TEXT(50), JapanYear TEXT(50), Seireki LONG, Tuki LONG, Hi LONG, OldID LONG,
  AcreName TEXT(50), AcreLine TEXT(50), AcreNo TEXT(50));
CREATE TABLE EchoQuery (ID LONG, MeisaiID LONG, BelieverID LONG, HouseNo LONG, Seshu TEXT(50), SeshuKana TEXT(50),
  MainKaimyou TEXT(50), MainKaimyouKana TEXT(50), KaimyouEchoKB TEXT(2), ZokumyoEchoKB TEXT(2), ToubaKB BIT, Kingaku LONG,
  DeathDate DATETIME, Zokugara TEXT(50), DeathAge LONG, BelieverName TEXT(50), BelieverNameKana TEXT(50), Sex TEXT(50),
  JapanYear TEXT(50), Seireki LONG, Tuki LONG, Hi LONG, OldID LONG, AcreName TEXT(50), AcreLine TEXT(50), AcreNo TEXT(50));
CREATE TABLE GroupAmountList (ID LONG, Kingaku LONG);
CREATE TABLE MasterSummary (ID LONG PRIMARY KEY, SummaryName TEXT(50));
-- Jet's linked tables: Believer stays in the other temple program's database.
CREATE TABLE MSysObjects (Name TEXT(255), Database TEXT(255), ForeignName TEXT(255), Type LONG);
INSERT INTO MSysObjects VALUES ('Believer', 'c:\jalribex2004\jalribex2004.mdb', 'Believer', 6);
