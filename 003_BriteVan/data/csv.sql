-- csv.mdb: the CSV export reads EchoList and EchoBeliever through Jet's links to BriteVan.mdb.
CREATE TABLE MSysObjects (Name TEXT(255), Database TEXT(255), ForeignName TEXT(255), Type LONG);
INSERT INTO MSysObjects VALUES ('EchoList', 'C:\BriteVan\BriteVan.mdb', 'EchoList', 6);
INSERT INTO MSysObjects VALUES ('EchoBeliever', 'C:\BriteVan\BriteVan.mdb', 'EchoBeliever', 6);
