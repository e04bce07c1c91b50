/*
  ShopConnectOXID - Einstellungsdatenbank (Firebird 3, SQL-Dialekt 3)

  Tabellen, Generatoren und Trigger, die das Programm in seiner eigenen Datenbank erwartet.
  Die Datenbank wird leer angelegt (Seitengroesse 16384, Zeichensatz NONE - das Programm
  verbindet sich mit Charset NONE) und dann mit diesem Skript gefuellt, z.B.:

    CREATE DATABASE 'localhost:/var/lib/firebird/3.0/data/shopconnectoxid.fdb'
      USER 'SYSDBA' PASSWORD 'masterkey' PAGE_SIZE 16384 DEFAULT CHARACTER SET NONE;
    isql-fb -user SYSDBA -password masterkey localhost:/var/lib/firebird/3.0/data/shopconnectoxid.fdb -i ShopConnectOXID.sql

  Nicht hier, weil das Programm sie selbst anlegt, sobald es sie braucht:
    FTPQUEUE (mdlFTPBPQueue.FTPBPQueueCheckTable),
    SYNC_N_INDIVPREISE und SYNC_O_INDIVPREISE mit GSNIP_ID / GSOIP_ID
    (mdlShopConnectOXID.IndivPreise_Tabelle_Anlegen).

  Spalten mit Wahrheitswerten als Text ('True'/'False') sind VARCHAR, weil das Programm sie so
  schreibt und mit UPPER(...)='TRUE' vergleicht. CHANGE ist die Aenderungsmarke der
  Vergleichstabellen ('0', 'N', 'C', 'D', 'M'). LTZAEND/LTZSYNC sind TIMESTAMP, weil der
  Vergleich DATEDIFF(MILLISECOND, ...) rechnet.
*/

SET SQL DIALECT 3;
SET AUTODDL ON;

/* ---------------------------------------------------------------------------------------- */
/* Programmparameter (mdlFBDatenbank: FBGetProgrammParameter / FBSetProgrammParameter).     */
/* Je Typ eine Spalte <Typ>VALUE; PARANAME steht in Grossbuchstaben.                        */
/* ---------------------------------------------------------------------------------------- */
CREATE TABLE APPPARAMETER (
    PARANAME        VARCHAR(100) NOT NULL,
    STRINGVALUE     BLOB SUB_TYPE TEXT,
    BOOLEANVALUE    SMALLINT,
    DATEVALUE       TIMESTAMP,
    DOUBLEVALUE     DOUBLE PRECISION,
    INTEGERVALUE    INTEGER,
    PASSWORDVALUE   VARCHAR(2000),
    CONSTRAINT PK_APPPARAMETER PRIMARY KEY (PARANAME)
);

/* ---------------------------------------------------------------------------------------- */
/* Feldzuweisungen: je Zielfeld (ZIELTABELLE.FELDNAME, Richtung UPORDOWN) die Formel.       */
/* ---------------------------------------------------------------------------------------- */
CREATE TABLE FELDZUWEISUNGEN (
    ID                  INTEGER NOT NULL,
    FELDNAME            VARCHAR(100),
    FELDTYP             VARCHAR(20),
    FELDBESCHREIBUNG    VARCHAR(500),
    QUELLTABELLE        VARCHAR(100),
    ZIELTABELLE         VARCHAR(100),
    FELDLAENGE          INTEGER DEFAULT 0,
    FELDZUWEISUNG       BLOB SUB_TYPE TEXT,
    VORGABE             BLOB SUB_TYPE TEXT,
    VORGABEBEZ          BLOB SUB_TYPE TEXT,
    FELDNOUPDATE        VARCHAR(10) DEFAULT 'False',
    HTML                VARCHAR(10) DEFAULT 'False',
    HTML_SCHRIFTART     VARCHAR(10) DEFAULT 'False',
    PFLICHT             VARCHAR(10) DEFAULT 'False',
    UPORDOWN            VARCHAR(10),
    SUBSHOP             VARCHAR(100),
    INAKTIV             VARCHAR(10) DEFAULT 'False',
    GESPERRT            VARCHAR(10) DEFAULT 'False',
    USEDIDENTIFIERS     BLOB SUB_TYPE TEXT,
    POSSIBLEVALUES      BLOB SUB_TYPE TEXT,
    PROTOKOLLSTUFE      INTEGER DEFAULT 10,
    HISTORY             VARCHAR(10) DEFAULT 'False',
    INVISIBLE           SMALLINT DEFAULT 0,
    PRICEGROUP          VARCHAR(1),
    CHANGETIME          TIMESTAMP,
    CONSTRAINT PK_FELDZUWEISUNGEN PRIMARY KEY (ID)
);
CREATE INDEX IDX_FELDZUWEISUNGEN_FELDNAME ON FELDZUWEISUNGEN (FELDNAME);
CREATE INDEX IDX_FELDZUWEISUNGEN_ZIELTAB ON FELDZUWEISUNGEN (ZIELTABELLE);
CREATE SEQUENCE GEN_FELDZUWEISUNGEN_ID;

/* ---------------------------------------------------------------------------------------- */
/* Vergleichstabellen büro+ (SYNC_N_...) und Shop (SYNC_O_...).                             */
/* ---------------------------------------------------------------------------------------- */
CREATE TABLE SYNC_N_ARTIKEL (
    ID          INTEGER NOT NULL,
    ARTNR       VARCHAR(100),
    WSHOPID     VARCHAR(100),
    LTZAEND     TIMESTAMP,
    LTZUMSDAT   TIMESTAMP,
    LTZSYNC     TIMESTAMP,
    WSHOPKZ     SMALLINT DEFAULT 0,
    CHANGE      VARCHAR(3) DEFAULT '0',
    PRIO        INTEGER DEFAULT 0,
    CONSTRAINT PK_SYNC_N_ARTIKEL PRIMARY KEY (ID)
);
CREATE INDEX IDX_SYNC_N_ARTIKEL_ARTNR ON SYNC_N_ARTIKEL (ARTNR);
CREATE INDEX IDXWSHOPID ON SYNC_N_ARTIKEL (WSHOPID);
CREATE INDEX IDX_SYNC_N_ARTIKEL_CHANGE ON SYNC_N_ARTIKEL (CHANGE);
CREATE SEQUENCE GSNA_ID;

CREATE TABLE SYNC_N_ARTIKELKATEGORIEN (
    ID          INTEGER NOT NULL,
    NR          INTEGER,
    KATID       VARCHAR(100),
    LTZAEND     TIMESTAMP,
    WSHOPKZ     SMALLINT DEFAULT 0,
    CHANGE      VARCHAR(3) DEFAULT '0',
    CONSTRAINT PK_SYNC_N_ARTIKELKATEGORIEN PRIMARY KEY (ID)
);
CREATE INDEX IDX_SYNC_N_ARTKAT_NR ON SYNC_N_ARTIKELKATEGORIEN (NR);
CREATE INDEX IDX_SYNC_N_ARTKAT_KATID ON SYNC_N_ARTIKELKATEGORIEN (KATID);
CREATE SEQUENCE GSNAK_ID;

CREATE TABLE SYNC_N_HERSTELLER (
    ID          INTEGER NOT NULL,
    ADRNR       VARCHAR(100),
    WSHOPID     VARCHAR(100),
    LTZAEND     TIMESTAMP,
    WSHOPKZ     SMALLINT DEFAULT 0,
    CHANGE      VARCHAR(3) DEFAULT '0',
    CONSTRAINT PK_SYNC_N_HERSTELLER PRIMARY KEY (ID)
);
CREATE INDEX IDX_SYNC_N_HERSTELLER_ADRNR ON SYNC_N_HERSTELLER (ADRNR);
CREATE INDEX IDX_SYNC_N_HERSTELLER_WSHOPID ON SYNC_N_HERSTELLER (WSHOPID);
CREATE SEQUENCE GSNH_ID;

CREATE TABLE SYNC_O_ARTICLES (
    ID          INTEGER NOT NULL,
    OXID        VARCHAR(100),
    OXARTNUM    VARCHAR(255),
    LTZAEND     TIMESTAMP,
    CHANGE      VARCHAR(3) DEFAULT '0',
    CONSTRAINT PK_SYNC_O_ARTICLES PRIMARY KEY (ID)
);
CREATE INDEX IDX_SYNC_O_ARTICLES_OXID ON SYNC_O_ARTICLES (OXID);
CREATE INDEX IDXOXARTNUM ON SYNC_O_ARTICLES (OXARTNUM);
CREATE SEQUENCE GEN_SYNC_O_ARTICLES_ID;

CREATE TABLE SYNC_O_CATEGORIES (
    ID          INTEGER NOT NULL,
    OXID        VARCHAR(100),
    LTZAEND     TIMESTAMP,
    CHANGE      VARCHAR(3) DEFAULT '0',
    CONSTRAINT PK_SYNC_O_CATEGORIES PRIMARY KEY (ID)
);
CREATE INDEX IDX_SYNC_O_CATEGORIES_OXID ON SYNC_O_CATEGORIES (OXID);
CREATE SEQUENCE GEN_SYNC_O_CATEGORIES_ID;

CREATE TABLE SYNC_O_MANUFACTURERS (
    ID          INTEGER NOT NULL,
    OXID        VARCHAR(100),
    LTZAEND     TIMESTAMP,
    CHANGE      VARCHAR(3) DEFAULT '0',
    CONSTRAINT PK_SYNC_O_MANUFACTURERS PRIMARY KEY (ID)
);
CREATE INDEX IDX_SYNC_O_MANUFACTURERS_OXID ON SYNC_O_MANUFACTURERS (OXID);
CREATE SEQUENCE GEN_SYNC_O_MANUFACTURERS_ID;

/* ---------------------------------------------------------------------------------------- */
/* Auf dem Shop-FTP abgelegte Bilder mit ihrer Groesse (UPDATE OR INSERT ... MATCHING).     */
/* ---------------------------------------------------------------------------------------- */
CREATE TABLE SYNC_FTPFILES (
    FILENAME    VARCHAR(1000) NOT NULL,
    FILESIZE    BIGINT,
    CONSTRAINT PK_SYNC_FTPFILES PRIMARY KEY (FILENAME)
);

/* ---------------------------------------------------------------------------------------- */
/* Shopkunden mit möglichen Dubletten in büro+ (BPADRNR: gefundene Adressnummern).          */
/* OXID_USER: Kunde mit Kundenkonto, OXID_USER_OHNEKK: Bestellung ohne Kundenkonto.         */
/* ---------------------------------------------------------------------------------------- */
CREATE TABLE USER_DUBLETTE (
    ID                  INTEGER NOT NULL,
    OXID_USER           VARCHAR(100) DEFAULT '',
    OXID_USER_OHNEKK    VARCHAR(100) DEFAULT '',
    BPADRNR             VARCHAR(8000),
    CONSTRAINT PK_USER_DUBLETTE PRIMARY KEY (ID)
);
CREATE INDEX IDX_USER_DUBLETTE_OXID_USER ON USER_DUBLETTE (OXID_USER);
CREATE INDEX IDX_USER_DUBLETTE_OHNEKK ON USER_DUBLETTE (OXID_USER_OHNEKK);
CREATE SEQUENCE GEN_USER_DUBLETTE_ID;

/* ---------------------------------------------------------------------------------------- */
/* Regeln für den Bestellstatus (je Shopstatus, geprüft in der Reihenfolge POS).            */
/* Vorgangarten als Text ('-----' = keine, sonst "<Nr>" oder "<Nr> - <Bezeichnung>"),       */
/* Kennzeichenbedingungen als Text ('egal', 'ja', 'nein'), Schalter als SMALLINT 0/1.       */
/* ---------------------------------------------------------------------------------------- */
CREATE TABLE ABLAUFBESTELLSTATUS (
    ID                  INTEGER NOT NULL,
    SHOPSTATUS          VARCHAR(255),
    POS                 INTEGER,
    CHECKNEVERAGAIN     SMALLINT DEFAULT 0,
    INAKTIV             SMALLINT DEFAULT 0,
    ISTSTORNO           SMALLINT DEFAULT 0,
    VVART               VARCHAR(100) DEFAULT '-----',
    VERLEDIGTKZ         VARCHAR(20) DEFAULT 'egal',
    VGEBUCHTKZ          VARCHAR(20) DEFAULT 'egal',
    VVARTOR             VARCHAR(100) DEFAULT '-----',
    VERLEDIGTKZOR       VARCHAR(20) DEFAULT 'egal',
    VGEBUCHTKZOR        VARCHAR(20) DEFAULT 'egal',
    VAVART              VARCHAR(100) DEFAULT '-----',
    VAERLEDIGTKZ        VARCHAR(20) DEFAULT 'egal',
    VAGEBUCHTKZ         VARCHAR(20) DEFAULT 'egal',
    VANICHTVORHANDEN    SMALLINT DEFAULT 0,
    VAVARTOR            VARCHAR(100) DEFAULT '-----',
    VAERLEDIGTKZOR      VARCHAR(20) DEFAULT 'egal',
    VAGEBUCHTKZOR       VARCHAR(20) DEFAULT 'egal',
    VANICHTVORHANDENOR  SMALLINT DEFAULT 0,
    VSDVAVART           VARCHAR(100) DEFAULT '-----',
    VSDNICHTVORHANDEN   SMALLINT DEFAULT 0,
    VSDAVAVART          VARCHAR(100) DEFAULT '-----',
    VSDANICHTVORHANDEN  SMALLINT DEFAULT 0,
    CONSTRAINT PK_ABLAUFBESTELLSTATUS PRIMARY KEY (ID)
);
CREATE SEQUENCE GEN_ABLAUFBESTELLSTATUS_ID;

COMMIT;

/* ---------------------------------------------------------------------------------------- */
/* Trigger: neue Zeilen ohne ID bekommen den nächsten Wert ihres Generators.                */
/* ---------------------------------------------------------------------------------------- */
SET TERM ^ ;

CREATE TRIGGER TFELDZUWEISUNGEN_BI FOR FELDZUWEISUNGEN ACTIVE BEFORE INSERT OR UPDATE POSITION 0 AS
BEGIN
  IF (INSERTING AND NEW.ID IS NULL) THEN NEW.ID = NEXT VALUE FOR GEN_FELDZUWEISUNGEN_ID;
  NEW.CHANGETIME = CURRENT_TIMESTAMP;
END^

CREATE TRIGGER TSNA_BI FOR SYNC_N_ARTIKEL ACTIVE BEFORE INSERT POSITION 0 AS
BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = NEXT VALUE FOR GSNA_ID;
END^

CREATE TRIGGER TSNAK_BI FOR SYNC_N_ARTIKELKATEGORIEN ACTIVE BEFORE INSERT POSITION 0 AS
BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = NEXT VALUE FOR GSNAK_ID;
END^

CREATE TRIGGER TSNH_BI FOR SYNC_N_HERSTELLER ACTIVE BEFORE INSERT POSITION 0 AS
BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = NEXT VALUE FOR GSNH_ID;
END^

CREATE TRIGGER TSYNC_O_ARTICLES_BI FOR SYNC_O_ARTICLES ACTIVE BEFORE INSERT POSITION 0 AS
BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = NEXT VALUE FOR GEN_SYNC_O_ARTICLES_ID;
END^

CREATE TRIGGER TSYNC_O_CATEGORIES_BI FOR SYNC_O_CATEGORIES ACTIVE BEFORE INSERT POSITION 0 AS
BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = NEXT VALUE FOR GEN_SYNC_O_CATEGORIES_ID;
END^

CREATE TRIGGER TSYNC_O_MANUFACTURERS_BI FOR SYNC_O_MANUFACTURERS ACTIVE BEFORE INSERT POSITION 0 AS
BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = NEXT VALUE FOR GEN_SYNC_O_MANUFACTURERS_ID;
END^

CREATE TRIGGER TUSER_DUBLETTE_BI FOR USER_DUBLETTE ACTIVE BEFORE INSERT POSITION 0 AS
BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = NEXT VALUE FOR GEN_USER_DUBLETTE_ID;
END^

CREATE TRIGGER TABLAUFBESTELLSTATUS_BI FOR ABLAUFBESTELLSTATUS ACTIVE BEFORE INSERT POSITION 0 AS
BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = NEXT VALUE FOR GEN_ABLAUFBESTELLSTATUS_ID;
END^

SET TERM ; ^

COMMIT;

/* ---------------------------------------------------------------------------------------- */
/* Vorbelegte Feldzuweisungen der Artikelseiten. Diese Zeilen legt das Programm nicht selbst */
/* an, die Seiten lesen und aendern sie nur: Attribute, Cross-Selling (Referenz), Dokumente */
/* und Links (oxmediaurls) und die Staffelpreise (oxprice2article, Preisgruppe A ist die    */
/* Vorlage, aus der die Seite jede weitere Preisgruppe anlegt).                             */
/* ---------------------------------------------------------------------------------------- */
INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN)
  VALUES ('artikattributeuebernehmen', 'STRING', 'Attribute (Artikelfilter) uebernehmen', 'ARTIKEL', 'oxobject2attribute', '', '', 'UP');
INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN)
  VALUES ('artikreferenzuebernehmen', 'BOOLEAN', 'Referenz (Cross-Selling) uebernehmen', 'ARTIKEL', 'oxobject2article', '', 'if(contains(lower$(ARTIKELZUSAETZE.GrpBez),"cross")=true,true,false)', 'UP');
INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN)
  VALUES ('artikdokumentuebernehmen', 'BOOLEAN', 'Dokument uebernehmen', 'ARTIKEL', 'oxmediaurls', '', 'DOKUMENTE.WShopKz', 'UP');
INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN)
  VALUES ('artiklinkuebernehmen', 'BOOLEAN', 'Links uebernehmen', 'ARTIKEL', 'oxmediaurls', '', '', 'UP');

SET TERM ^ ;
EXECUTE BLOCK AS
  DECLARE I INTEGER = 0;
  DECLARE N VARCHAR(20);
BEGIN
  FOR SELECT F FROM (SELECT 'OXURL' AS F FROM RDB$DATABASE UNION ALL SELECT 'OXDESC' FROM RDB$DATABASE
      UNION ALL SELECT 'OXDESC_1' FROM RDB$DATABASE UNION ALL SELECT 'OXDESC_2' FROM RDB$DATABASE
      UNION ALL SELECT 'OXDESC_3' FROM RDB$DATABASE) INTO :N DO
  BEGIN
    INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN)
      VALUES (:N, 'STRING', 'Dokument: ' || :N, 'ARTIKEL', 'oxmediaurls', '', '', 'UP');
    INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN)
      VALUES (IIF(:N = 'OXURL', 'OXURLLINK', REPLACE(:N, 'OXDESC', 'OXDESCLINK')), 'STRING', 'Link: ' || :N, 'ARTIKEL', 'oxmediaurls', '', '', 'UP');
  END
  WHILE (I <= 9) DO
  BEGIN
    INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN, PRICEGROUP)
      VALUES ('oxamount' || :I, 'DOUBLE', 'Staffelpreis ' || :I || ' Menge ab', 'ARTIKEL', 'oxprice2article', '', '', 'UP', 'A');
    INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN, PRICEGROUP)
      VALUES ('oxamountto' || :I, 'DOUBLE', 'Staffelpreis ' || :I || ' Menge bis', 'ARTIKEL', 'oxprice2article', '', '', 'UP', 'A');
    INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN, PRICEGROUP)
      VALUES ('oxaddabs' || :I, 'DOUBLE', 'Staffelpreis ' || :I, 'ARTIKEL', 'oxprice2article', '', '', 'UP', 'A');
    INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN, PRICEGROUP)
      VALUES ('oxaddperc' || :I, 'DOUBLE', 'Staffelpreis ' || :I || ' in Prozent', 'ARTIKEL', 'oxprice2article', '', '', 'UP', 'A');
    I = I + 1;
  END
END^
SET TERM ; ^

COMMIT;

/* ---------------------------------------------------------------------------------------- */
/* Vorbelegungen der Seite "Adresse Allgemein" und der Seite "OXID MySQL".                  */
/* adresse_upload_bedingung: die Seite liest und aendert die Zeile nur (die Zeile           */
/* ansprechpartner_upload_bedingung legt sie bei Bedarf selbst an, mit derselben Vorgabe    */
/* True = alle uebertragen).                                                                */
/* MYSQLPORT: Mysql_CheckTableState wandelt den Port ohne Pruefung in eine Zahl; die Seite  */
/* nennt 3306 als den ueblichen Port.                                                       */
/* ---------------------------------------------------------------------------------------- */
INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, VORGABEBEZ, UPORDOWN, FELDLAENGE)
  VALUES ('adresse_upload_bedingung', 'BOOLEAN', 'Adresse in den Shop synchronisieren?', 'ADRESSEN', 'allgemein', 'True', 'True', 'True bedeutet alle uebertragen', 'UP', 1);
INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE) VALUES ('MYSQLPORT', '3306');
/* sco_abholung: die Bedingung, ob eine Bestellung eingelesen wird (Vorgang -> Vorgang;     */
/* FrmAbgleich.BestellungenDownload liest sie, Feldliste aktualisieren laesst die kleingeschriebene Zeile).   */
INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, VORGABEBEZ, UPORDOWN, FELDLAENGE)
  VALUES ('sco_abholung', 'BOOLEAN', 'Bestellung einlesen?', 'VORGANG', 'VORGANG', 'True', 'True', 'True bedeutet alle Bestellungen einlesen', 'DOWN', 1);

COMMIT;

/* ---------------------------------------------------------------------------------------- */
/* Werte, die Voraussetzungen pruefen, der Versandabgleich und der FTP-Verbindungsaufbau    */
/* ohne Pruefung in eine Zahl wandeln, noch bevor die Seiten einmal gespeichert wurden:     */
/* VERSANDVORGANGARTARCHIV (Seite "Vorgang -> Versand"): 0 ist der Anfangswert der Seite    */
/* (keine Vorgangsart gewaehlt), gemeldet als nicht vorhandene Vorgangsart.                 */
/* FTPPORT (Seite "FTP Server"): 21, der uebliche FTP-Port.                                 */
/* ---------------------------------------------------------------------------------------- */
INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE) VALUES ('VERSANDVORGANGARTARCHIV', '0');
INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE) VALUES ('FTPPORT', '21');

COMMIT;
