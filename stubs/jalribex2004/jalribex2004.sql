-- Stand-in for the other temple program's database (jalribex2004.mdb), a host that is not rebuilt:
-- the tables and columns that dataconv, BriteVan's start-up and its print read.
CREATE TABLE MasterUserEntry (ID LONG, PostalCode TEXT(10), Address1 TEXT(100), MountainTitle TEXT(50), Sect TEXT(50),
  Tel1 TEXT(10), Tel2 TEXT(10), Tel3 TEXT(10));
CREATE TABLE Old (ID LONG, HouseNo LONG, BuddhistName TEXT(50), BuddhistNameKana TEXT(50), DeathDate DATETIME,
  Zokugara TEXT(50), DeathAge LONG, BelieverName TEXT(50), BelieverNameKana TEXT(50), Sex TEXT(50), JapanYear TEXT(50),
  Seireki LONG, Tuki LONG, Hi LONG);
CREATE TABLE Believer (HouseNo LONG, FamilyName TEXT(50), Name TEXT(50), FamilyNameKana TEXT(50), NameKana TEXT(50),
  Sex TEXT(50), PostalCode TEXT(10), Address1 TEXT(100), Address2 TEXT(100), Telephone TEXT(20), Fax TEXT(20),
  PTelephone TEXT(20), Assortment TEXT(50), SectionCD LONG, SectionName TEXT(50), BirthDay DATETIME, AcreCD LONG,
  AcreName TEXT(50), AcreFee LONG, TeraFee LONG, Yagou TEXT(20), Memo1 TEXT(255), Memo2 TEXT(255), Memo3 TEXT(255),
  Bikou1 TEXT(255), Bikou2 TEXT(255), Bikou3 TEXT(255), Yakushoku1 TEXT(50), Yakushoku2 TEXT(50), Yakushoku3 TEXT(50),
  Koumoku1 YESNO, Koumoku2 YESNO, Koumoku3 YESNO, Koumoku4 YESNO, Koumoku5 YESNO, Koumoku6 YESNO, Koumoku7 YESNO,
  Koumoku8 YESNO, Koumoku9 YESNO, Koumoku10 YESNO, Koumoku11 YESNO, PostFG YESNO, Jyunban1 LONG,
  Renmei1 TEXT(50), Renmei2 TEXT(50), Renmei3 TEXT(50), Renmei4 TEXT(50),
  RenmeiKB1 YESNO, RenmeiKB2 YESNO, RenmeiKB3 YESNO, RenmeiKB4 YESNO, AcreLine TEXT(50), AcreNo TEXT(50),
  TeraShubetu TEXT(50), MailAddress TEXT(100), MapUrl TEXT(255), Kingaku1 LONG, Kingaku2 LONG);
