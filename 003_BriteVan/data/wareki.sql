-- wareki.mdb: MasterSummary, which mdbFieldAdd copies into BriteVan.mdb.
CREATE TABLE MasterSummary (ID LONG, SummaryName TEXT(50));
