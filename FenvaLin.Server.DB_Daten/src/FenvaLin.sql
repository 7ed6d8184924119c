-- FenvaLin database: the tables the program reads and writes, and the reference rows it looks up.
-- SQLite. Dates and times are TEXT, Yes/No columns INTEGER (0 or 1), text keys compare without case.

CREATE TABLE Typ (
    Objekt          TEXT COLLATE NOCASE,
    Klasse          TEXT COLLATE NOCASE,
    Ausprägung      TEXT COLLATE NOCASE,
    Beschreibung    TEXT,
    Wert            REAL
);

CREATE TABLE Benutzer (
    BenutzerId      INTEGER PRIMARY KEY AUTOINCREMENT,
    Name            TEXT COLLATE NOCASE,
    Rolle           TEXT COLLATE NOCASE
);

CREATE TABLE Tour (
    TourJahr                INTEGER PRIMARY KEY,
    Autor                   INTEGER,
    StartDatum              TEXT,
    Beschreibung            TEXT,
    TourStatus              TEXT COLLATE NOCASE DEFAULT 'ent',
    KarteAbstandLgGrad0     INTEGER DEFAULT 0,
    KarteAbstandBrGrad50    INTEGER DEFAULT 0,
    AusdehnungLg            INTEGER DEFAULT 0,
    AusdehnungBr            INTEGER DEFAULT 0,
    Temperatur              INTEGER,
    Wolken                  INTEGER,
    Regen                   INTEGER,
    Regenquote              INTEGER,
    Wind                    INTEGER,
    Richtung                INTEGER,
    VersionSprintPkt        INTEGER,
    VersionBergPkt          INTEGER,
    VersionPrämien          INTEGER,
    VersionAnzFhr           INTEGER
);

CREATE TABLE Ort (
    OrtId           INTEGER PRIMARY KEY AUTOINCREMENT,
    Ortsname        TEXT COLLATE NOCASE,
    KoorLg_Grad     INTEGER,
    KoorLg_Min      INTEGER,
    KoorLg_Sek      INTEGER,
    AbstandLgGrad0  INTEGER,
    KoorBr_Grad     INTEGER,
    KoorBr_Min      INTEGER,
    KoorBr_Sek      INTEGER,
    AbstandBrGrad50 INTEGER,
    Höhe            INTEGER,
    Ausdehnung      INTEGER,
    Beschreibung    TEXT
);

CREATE TABLE Etappe (
    EtappeId        INTEGER PRIMARY KEY AUTOINCREMENT,
    StartOrtId      INTEGER,
    ZielOrtId       INTEGER,
    Typ             TEXT COLLATE NOCASE,
    Coeff           TEXT COLLATE NOCASE,
    PlanLg          INTEGER,
    KalkLg          INTEGER,
    IstLg           INTEGER,
    HöheDiff        INTEGER,
    Beschreibung    TEXT,
    KarteLg0        INTEGER,
    KarteBr50       INTEGER,
    Abstand         INTEGER,
    Fahrzeit        TEXT,
    Rundkurs        INTEGER DEFAULT 0,
    Status          TEXT COLLATE NOCASE DEFAULT 'ent'
);

CREATE TABLE EtAbschnitt (
    EtAbId          INTEGER PRIMARY KEY AUTOINCREMENT,
    EAEtappeId      INTEGER,
    EAFolgeNr       INTEGER,
    EAStartOrtId    INTEGER,
    EAZielOrtId     INTEGER,
    EAPlanLg        INTEGER,
    EAKalkLg        INTEGER,
    EANeutrLg       INTEGER,
    EAIstLg         INTEGER,
    EAkmStand       INTEGER,
    EAHöheDiff      INTEGER,
    EAPlanHöhenW    INTEGER,
    EAPlanBreite    INTEGER,
    EAPlanKurven    INTEGER,
    EAPlanBelag     INTEGER,
    EAPlanUmgebung  TEXT COLLATE NOCASE,
    EAFahrZeit      INTEGER,
    EARichtung      INTEGER,
    EAIdRef         INTEGER,
    EAStatus        TEXT COLLATE NOCASE,
    EAPBKategorie   TEXT COLLATE NOCASE,
    EAPSKategorie   TEXT COLLATE NOCASE,
    EAPWKategorie   TEXT COLLATE NOCASE,
    EAZZ            TEXT COLLATE NOCASE,
    EAVA            TEXT COLLATE NOCASE,
    EAmitKuppe      INTEGER DEFAULT 0,
    EAmitSenke      INTEGER DEFAULT 0,
    EAReBogen       INTEGER DEFAULT 0,
    EALiBogen       INTEGER DEFAULT 0,
    EAmitKuppe2     INTEGER DEFAULT 0,
    EAmitSenke2     INTEGER DEFAULT 0,
    EAReBogen2      INTEGER DEFAULT 0,
    EALiBogen2      INTEGER DEFAULT 0,
    EABogenRW       INTEGER DEFAULT 0
);

CREATE TABLE EtFolge (
    EtpFolgeId      INTEGER PRIMARY KEY AUTOINCREMENT,
    EFTourJahr      INTEGER,
    EFEtappeId      INTEGER,
    EFlfdTag        INTEGER,
    EFEtappeNr      INTEGER,
    EFStartZeit     TEXT
);

CREATE TABLE StrPunkt (
    StrPunktId      INTEGER PRIMARY KEY AUTOINCREMENT,
    AbstandLgGrad0  INTEGER,
    AbstandBrGrad50 INTEGER,
    Höhe            INTEGER
);

CREATE TABLE StrAbschnitt (
    StrAId          INTEGER PRIMARY KEY AUTOINCREMENT,
    StrEAId         INTEGER,
    SAStartPId      INTEGER,
    SAZielPId       INTEGER,
    StrIstLg        INTEGER,
    StrKmStand      INTEGER,
    StrBreite       INTEGER,
    StrBelag        INTEGER,
    StrNeigung      INTEGER,
    StrUmgebung     TEXT COLLATE NOCASE,
    StrKurve        INTEGER,
    StrRichtung     INTEGER
);

CREATE TABLE Karte (
    KartePuId       INTEGER PRIMARY KEY AUTOINCREMENT,
    FolgeNr         REAL,
    AbstLgGrad0     INTEGER,
    KoorLgGr        INTEGER,
    KoorLgMin       INTEGER,
    AbstBrGrad50    INTEGER,
    KoorBrGr        INTEGER,
    KoorBrMin       INTEGER,
    Farbe           TEXT COLLATE NOCASE
);

CREATE TABLE Team (
    TeamId          INTEGER PRIMARY KEY AUTOINCREMENT,
    TourJahr        INTEGER,
    TeamName        TEXT COLLATE NOCASE,
    Kurzform        TEXT COLLATE NOCASE,
    TStartNr        INTEGER,
    UCI             TEXT COLLATE NOCASE,
    Herkunft        TEXT COLLATE NOCASE,
    Farbe1          TEXT,
    Farbe2          TEXT,
    Farbe3          TEXT,
    Farbe4          TEXT,
    Hose1           TEXT,
    Hose2           TEXT,
    Sponsor1        TEXT,
    Sponsor2        TEXT,
    TrikotBild      TEXT,
    Strategie       INTEGER,
    PlatzTeam       INTEGER DEFAULT 0,
    JForm           REAL,
    Status          TEXT COLLATE NOCASE DEFAULT 'neu'
);

CREATE TABLE Fahrer (
    FahrerId        INTEGER PRIMARY KEY AUTOINCREMENT,
    Name            TEXT COLLATE NOCASE,
    Vorname         TEXT COLLATE NOCASE,
    Herkunft        TEXT COLLATE NOCASE,
    GebDatTT        INTEGER,
    GebDatMM        INTEGER,
    GebDatJJJJ      INTEGER,
    JJJJDebut       INTEGER,
    Größe           INTEGER,
    Gewicht         INTEGER,
    Kletterer       INTEGER DEFAULT 0,
    Sprinter        INTEGER DEFAULT 0,
    SprHelfer       INTEGER DEFAULT 0,
    Ausreißer       INTEGER DEFAULT 0,
    Verfolger       INTEGER DEFAULT 0,
    Tempo           INTEGER DEFAULT 0,
    Zeitfahrer      INTEGER DEFAULT 0,
    Classement      INTEGER DEFAULT 0,
    Sperre          INTEGER DEFAULT 0
);

CREATE TABLE FahrerHistorie (
    FahrerId        INTEGER,
    Tourjahr        INTEGER,
    PlatzGesamt     INTEGER,
    PlatzSprint     INTEGER,
    PlatzBerg       INTEGER,
    PlatzAggr       INTEGER,
    EtpSiege        INTEGER,
    BestPlatz       INTEGER,
    TageGelb        INTEGER,
    TageGrün        INTEGER,
    TageRot         INTEGER,
    PRIMARY KEY (FahrerId, Tourjahr)
);

CREATE TABLE TourTeilnehmer (
    TTId            INTEGER PRIMARY KEY AUTOINCREMENT,
    TeamId          INTEGER,
    FahrerId        INTEGER,
    Jahr            INTEGER,
    StartNr         INTEGER,
    RoChef          INTEGER DEFAULT 0,
    RoAdj           INTEGER DEFAULT 0,
    RoSprint        INTEGER DEFAULT 0,
    RoSpHelf        INTEGER DEFAULT 0,
    RoKlett         INTEGER DEFAULT 0,
    RoTempo         INTEGER DEFAULT 0,
    RoVerf          INTEGER DEFAULT 0,
    RoZf            INTEGER DEFAULT 0,
    RoAusr          INTEGER DEFAULT 0,
    RoWT            INTEGER DEFAULT 0,
    GewAkt          INTEGER,
    JForm           REAL,
    VorrangStart    INTEGER
);

CREATE TABLE PunkteSprint (
    Version         INTEGER,
    Kategorie       TEXT COLLATE NOCASE,
    Platz           INTEGER,
    Punkte          INTEGER,
    ZeitGut         INTEGER
);

CREATE TABLE PunkteBerg (
    Version         INTEGER,
    Kategorie       TEXT COLLATE NOCASE,
    Platz           INTEGER,
    Punkte          INTEGER
);

CREATE TABLE Prämien (
    Version         INTEGER,
    Kategorie       TEXT COLLATE NOCASE,
    PlatzVon        INTEGER,
    PlatzBis        INTEGER,
    Betrag          INTEGER
);

CREATE TABLE Simulation (
    SimId           INTEGER PRIMARY KEY AUTOINCREMENT,
    SimName         TEXT COLLATE NOCASE,
    SimTourJahr     INTEGER,
    SimTeamJahr     INTEGER,
    SimLeiter       INTEGER,
    Aktion          TEXT,
    StatusStrecke   TEXT COLLATE NOCASE DEFAULT 'neu',
    StatusSpieler   TEXT COLLATE NOCASE DEFAULT 'neu',
    StatusUmwelt    TEXT COLLATE NOCASE DEFAULT 'neu',
    StatusTeam      TEXT COLLATE NOCASE DEFAULT 'neu',
    StatusSim       TEXT COLLATE NOCASE DEFAULT 'neu',
    SimLastAktivD   TEXT,
    SimLastAktivT   TEXT,
    EFoAktTag       INTEGER DEFAULT 0,
    VersionSW       INTEGER,
    VersionBW       INTEGER,
    VersionPrm      INTEGER,
    VersionAnzFhr   INTEGER,
    Temperatur      INTEGER,
    Wolken          INTEGER,
    Regenstärke     INTEGER,
    Regenquote      INTEGER,
    Windstärke      INTEGER,
    Windrichtung    INTEGER
);

CREATE TABLE Spieler (
    SpielerId       INTEGER PRIMARY KEY AUTOINCREMENT,
    BenutzerId      INTEGER,
    SimId           INTEGER,
    TeamId          INTEGER DEFAULT 0
);

CREATE TABLE SimTeam (
    SimId           INTEGER,
    TeamId          INTEGER,
    SpielerId       INTEGER DEFAULT 0
);

CREATE TABLE SimStand (
    SimId           INTEGER,
    TTId            INTEGER,
    EFlfdTag        INTEGER,
    EtappeId        INTEGER,
    StartNr         INTEGER,
    GesZeitSek      REAL DEFAULT 0,
    GesSprPkt       REAL DEFAULT 0,
    GesBrgPkt       REAL DEFAULT 0,
    GesPrämieTT     REAL DEFAULT 0,
    GesPktAggrFhr   REAL,
    RoteStNr        INTEGER DEFAULT 0,
    Gewicht         REAL DEFAULT 0,
    VerlGrad        INTEGER DEFAULT 0,
    DnaDns          TEXT COLLATE NOCASE,
    AusZeit         REAL,
    VorrangStart    INTEGER,
    FormTag         REAL
);

CREATE TABLE SimStandTm (
    SimId           INTEGER,
    TeamId          INTEGER,
    EFlfdTag        INTEGER,
    EtappeId        INTEGER,
    GesZeitSek      REAL DEFAULT 0,
    GesPrämieTeam   REAL DEFAULT 0
);

CREATE TABLE SimEtpErgebnis (
    SimId           INTEGER,
    TeamId          INTEGER,
    EFlfdTag        INTEGER,
    EtappeId        INTEGER,
    StartNr         INTEGER,
    GesZeitSek      REAL
);

-- The users: the author of a tour and the leader of a simulation.
INSERT INTO Benutzer (BenutzerId, Name, Rolle) VALUES (1, 'Spielleiter', 'adm');

-- Places for the rest day and the transfer day. Distances in metres from longitude 0 and latitude 50.
INSERT INTO Ort (OrtId, Ortsname, KoorLg_Grad, KoorLg_Min, KoorLg_Sek, AbstandLgGrad0, KoorBr_Grad, KoorBr_Min, KoorBr_Sek, AbstandBrGrad50, Höhe, Ausdehnung, Beschreibung)
    VALUES (1, 'Paris', 2, 21, 0, 171812, 48, 51, 0, -127788, 35, 5000, 'Hauptstadt');
INSERT INTO Ort (OrtId, Ortsname, KoorLg_Grad, KoorLg_Min, KoorLg_Sek, AbstandLgGrad0, KoorBr_Grad, KoorBr_Min, KoorBr_Sek, AbstandBrGrad50, Höhe, Ausdehnung, Beschreibung)
    VALUES (2, 'Lyon', 4, 50, 0, 374479, 45, 45, 0, -472260, 170, 3000, 'Stadt an der Rhone');

-- Rest day and transfer day: stages without a race, which the stage order may use more than once.
INSERT INTO Etappe (EtappeId, StartOrtId, ZielOrtId, Typ, Coeff, PlanLg, KalkLg, IstLg, HöheDiff, Beschreibung, KarteLg0, KarteBr50, Abstand, Fahrzeit, Rundkurs, Status)
    VALUES (1, 1, 1, 'ruh', NULL, 0, 0, 0, 0, 'Ruhetag', 171812, -127788, 0, '0:0', 0, 'frg');
INSERT INTO Etappe (EtappeId, StartOrtId, ZielOrtId, Typ, Coeff, PlanLg, KalkLg, IstLg, HöheDiff, Beschreibung, KarteLg0, KarteBr50, Abstand, Fahrzeit, Rundkurs, Status)
    VALUES (2, 2, 1, 'tra', NULL, 0, 0, 0, 0, 'Transfertag', 273146, -300024, 399668, '0:0', 0, 'frg');

-- Map: centre and half width (mip), bounds, starting number of places and zoom factors (krt).
INSERT INTO Typ VALUES ('krt', 'mip', 'lgw', 'Kartenmitte Länge (m)', 350000);
INSERT INTO Typ VALUES ('krt', 'mip', 'brh', 'Kartenmitte Breite (m)', -100000);
INSERT INTO Typ VALUES ('krt', 'mip', 'grö', 'Kartengröße halbe Breite (m)', 750000);
INSERT INTO Typ VALUES ('krt', 'krt', 'sao', 'Anzahl Orte zu Beginn', 30);
INSERT INTO Typ VALUES ('krt', 'krt', 'vgf', 'Vergrößerungsfaktor', 2);
INSERT INTO Typ VALUES ('krt', 'krt', 'vkf', 'Verkleinerungsfaktor', 0.5);
INSERT INTO Typ VALUES ('krt', 'krt', 'nrd', 'Kartengrenze Nord (m)', 700000);
INSERT INTO Typ VALUES ('krt', 'krt', 'süd', 'Kartengrenze Süd (m)', -900000);
INSERT INTO Typ VALUES ('krt', 'krt', 'wst', 'Kartengrenze West (m)', -400000);
INSERT INTO Typ VALUES ('krt', 'krt', 'ost', 'Kartengrenze Ost (m)', 1100000);

-- Wind strength: upper limit in km/h of each force.
INSERT INTO Typ VALUES ('klm', 'wnd', '0', 'Windstille', 1);
INSERT INTO Typ VALUES ('klm', 'wnd', '1', 'leiser Zug', 5);
INSERT INTO Typ VALUES ('klm', 'wnd', '2', 'leichte Brise', 11);
INSERT INTO Typ VALUES ('klm', 'wnd', '3', 'schwache Brise', 19);
INSERT INTO Typ VALUES ('klm', 'wnd', '4', 'mäßige Brise', 28);
INSERT INTO Typ VALUES ('klm', 'wnd', '5', 'frische Brise', 38);
INSERT INTO Typ VALUES ('klm', 'wnd', '6', 'starker Wind', 49);
INSERT INTO Typ VALUES ('klm', 'wnd', '7', 'steifer Wind', 61);

-- Wind direction: 16 sectors, centre in degrees.
INSERT INTO Typ VALUES ('klm', 'wir', '000', 'Nord', 0);
INSERT INTO Typ VALUES ('klm', 'wir', '023', 'Nordnordost', 22.5);
INSERT INTO Typ VALUES ('klm', 'wir', '045', 'Nordost', 45);
INSERT INTO Typ VALUES ('klm', 'wir', '068', 'Ostnordost', 67.5);
INSERT INTO Typ VALUES ('klm', 'wir', '090', 'Ost', 90);
INSERT INTO Typ VALUES ('klm', 'wir', '113', 'Ostsüdost', 112.5);
INSERT INTO Typ VALUES ('klm', 'wir', '135', 'Südost', 135);
INSERT INTO Typ VALUES ('klm', 'wir', '158', 'Südsüdost', 157.5);
INSERT INTO Typ VALUES ('klm', 'wir', '180', 'Süd', 180);
INSERT INTO Typ VALUES ('klm', 'wir', '203', 'Südsüdwest', 202.5);
INSERT INTO Typ VALUES ('klm', 'wir', '225', 'Südwest', 225);
INSERT INTO Typ VALUES ('klm', 'wir', '248', 'Westsüdwest', 247.5);
INSERT INTO Typ VALUES ('klm', 'wir', '270', 'West', 270);
INSERT INTO Typ VALUES ('klm', 'wir', '293', 'Westnordwest', 292.5);
INSERT INTO Typ VALUES ('klm', 'wir', '315', 'Nordwest', 315);
INSERT INTO Typ VALUES ('klm', 'wir', '338', 'Nordnordwest', 337.5);

-- Versions of the points, prizes and riders per team: Wert is the first year, for fhr the text is the count.
INSERT INTO Typ VALUES ('ver', 'brg', '1', 'Bergpunkte', 1990);
INSERT INTO Typ VALUES ('ver', 'spr', '1', 'Sprintpunkte', 1990);
INSERT INTO Typ VALUES ('ver', 'prm', '1', 'Prämien', 1990);
INSERT INTO Typ VALUES ('ver', 'fhr', '1', '9', 1990);

-- States of tours, stages, stage sections and teams.
INSERT INTO Typ VALUES ('tur', 'sta', 'ent', 'in Entwicklung', NULL);
INSERT INTO Typ VALUES ('tur', 'sta', 'vll', 'vollständig', NULL);
INSERT INTO Typ VALUES ('tur', 'sta', 'frg', 'freigegeben', NULL);
INSERT INTO Typ VALUES ('tur', 'sta', 'gsp', 'gesperrt', NULL);
INSERT INTO Typ VALUES ('etp', 'sta', 'ent', 'in Entwicklung', NULL);
INSERT INTO Typ VALUES ('etp', 'sta', 'vll', 'vollständig', NULL);
INSERT INTO Typ VALUES ('etp', 'sta', 'frg', 'freigegeben', NULL);
INSERT INTO Typ VALUES ('etp', 'sta', 'gsp', 'gesperrt', NULL);
INSERT INTO Typ VALUES ('eta', 'sta', 'neu', 'neu', NULL);
INSERT INTO Typ VALUES ('eta', 'sta', 'mod', 'modelliert', NULL);
INSERT INTO Typ VALUES ('eta', 'sta', 'ers', 'ersetzt', NULL);
INSERT INTO Typ VALUES ('tem', 'sta', 'neu', 'neu', NULL);
INSERT INTO Typ VALUES ('tem', 'sta', 'kpl', 'komplett', NULL);
INSERT INTO Typ VALUES ('tem', 'sta', 'use', 'in Benutzung', NULL);

-- Stage types: Wert sets the length of the road pieces built for a section.
INSERT INTO Typ VALUES ('etp', 'typ', 'efl', 'Flachetappe', 100);
INSERT INTO Typ VALUES ('etp', 'typ', 'ehg', 'Hügeletappe', 50);
INSERT INTO Typ VALUES ('etp', 'typ', 'emt', 'Bergetappe', 20);
INSERT INTO Typ VALUES ('etp', 'typ', 'esl', 'Schlussetappe', 100);
INSERT INTO Typ VALUES ('etp', 'typ', 'fze', 'Einzelzeitfahren', 80);
INSERT INTO Typ VALUES ('etp', 'typ', 'fzh', 'Bergzeitfahren', 20);
INSERT INTO Typ VALUES ('etp', 'typ', 'fzt', 'Teamzeitfahren', 80);
INSERT INTO Typ VALUES ('etp', 'typ', 'apr', 'Prolog', 10);
INSERT INTO Typ VALUES ('etp', 'typ', 'ruh', 'Ruhetag', 0);
INSERT INTO Typ VALUES ('etp', 'typ', 'tra', 'Transfertag', 0);

-- Stage coefficients: Wert is the radius in km to look for the finish.
INSERT INTO Typ VALUES ('etp', 'cof', '1', 'flach', 250);
INSERT INTO Typ VALUES ('etp', 'cof', '2', 'hügelig', 220);
INSERT INTO Typ VALUES ('etp', 'cof', '3', 'Mittelgebirge', 200);
INSERT INTO Typ VALUES ('etp', 'cof', '4', 'Mittelgebirge schwer', 180);
INSERT INTO Typ VALUES ('etp', 'cof', '5', 'Hochgebirge', 160);
INSERT INTO Typ VALUES ('etp', 'cof', '6', 'Hochgebirge schwer', 140);

-- Average speed in km/h (ave) and its factor for time trials and for each coefficient.
INSERT INTO Typ VALUES ('etp', 'gsw', 'ave', 'Durchschnittsgeschwindigkeit', 40);
INSERT INTO Typ VALUES ('etp', 'gsw', 'fze', 'Einzelzeitfahren', 1.1);
INSERT INTO Typ VALUES ('etp', 'gsw', 'fzh', 'Bergzeitfahren', 0.75);
INSERT INTO Typ VALUES ('etp', 'gsw', 'fzt', 'Teamzeitfahren', 1.15);
INSERT INTO Typ VALUES ('etp', 'gsw', 'apr', 'Prolog', 1.1);
INSERT INTO Typ VALUES ('etp', 'gsw', '1', 'flach', 1);
INSERT INTO Typ VALUES ('etp', 'gsw', '2', 'hügelig', 0.95);
INSERT INTO Typ VALUES ('etp', 'gsw', '3', 'Mittelgebirge', 0.9);
INSERT INTO Typ VALUES ('etp', 'gsw', '4', 'Mittelgebirge schwer', 0.85);
INSERT INTO Typ VALUES ('etp', 'gsw', '5', 'Hochgebirge', 0.8);
INSERT INTO Typ VALUES ('etp', 'gsw', '6', 'Hochgebirge schwer', 0.75);

-- Standard arrival time in hours.
INSERT INTO Typ VALUES ('etp', 'tme', 'ank', 'Standard Ankunftszeit', 17.5);

-- Surroundings of a stage section.
INSERT INTO Typ VALUES ('eta', 'umg', 'sta', 'Stadt', NULL);
INSERT INTO Typ VALUES ('eta', 'umg', 'ort', 'Ortschaft', NULL);
INSERT INTO Typ VALUES ('eta', 'umg', 'prk', 'Park', NULL);
INSERT INTO Typ VALUES ('eta', 'umg', 'lnd', 'offenes Land', NULL);
INSERT INTO Typ VALUES ('eta', 'umg', 'wld', 'Wald', NULL);
INSERT INTO Typ VALUES ('eta', 'umg', 'geb', 'Gebirge', NULL);
INSERT INTO Typ VALUES ('eta', 'umg', 'tun', 'Tunnel', NULL);

-- Nations of teams and riders.
INSERT INTO Typ VALUES ('tem', 'her', 'AUS', 'Australien', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'AUT', 'Österreich', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'BEL', 'Belgien', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'COL', 'Kolumbien', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'DEN', 'Dänemark', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'ESP', 'Spanien', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'FRA', 'Frankreich', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'GBR', 'Großbritannien', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'GER', 'Deutschland', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'ITA', 'Italien', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'LUX', 'Luxemburg', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'NED', 'Niederlande', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'NOR', 'Norwegen', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'SLO', 'Slowenien', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'SUI', 'Schweiz', NULL);
INSERT INTO Typ VALUES ('tem', 'her', 'USA', 'Vereinigte Staaten', NULL);

-- Colours of jerseys and shorts.
INSERT INTO Typ VALUES ('tem', 'far', 'bla', 'blau', NULL);
INSERT INTO Typ VALUES ('tem', 'far', 'gel', 'gelb', NULL);
INSERT INTO Typ VALUES ('tem', 'far', 'grn', 'grün', NULL);
INSERT INTO Typ VALUES ('tem', 'far', 'gra', 'grau', NULL);
INSERT INTO Typ VALUES ('tem', 'far', 'ora', 'orange', NULL);
INSERT INTO Typ VALUES ('tem', 'far', 'ros', 'rosa', NULL);
INSERT INTO Typ VALUES ('tem', 'far', 'rot', 'rot', NULL);
INSERT INTO Typ VALUES ('tem', 'far', 'swz', 'schwarz', NULL);
INSERT INTO Typ VALUES ('tem', 'far', 'vio', 'violett', NULL);
INSERT INTO Typ VALUES ('tem', 'far', 'wei', 'weiß', NULL);

-- Injury grades of riders.
INSERT INTO Typ VALUES ('far', 'vrl', '0', 'unverletzt', NULL);
INSERT INTO Typ VALUES ('far', 'vrl', '1', 'leicht verletzt', NULL);
INSERT INTO Typ VALUES ('far', 'vrl', '2', 'verletzt', NULL);
INSERT INTO Typ VALUES ('far', 'vrl', '3', 'schwer verletzt', NULL);

-- Time limit: percentage on the winner time by his speed in km/h, 99 for every other speed.
INSERT INTO Typ VALUES ('lmt', 'efl', '99', 'Zeitlimit Flachetappe', 10);
INSERT INTO Typ VALUES ('lmt', 'ehg', '99', 'Zeitlimit Hügeletappe', 12);
INSERT INTO Typ VALUES ('lmt', 'emt', '99', 'Zeitlimit Bergetappe', 15);
INSERT INTO Typ VALUES ('lmt', 'fze', '99', 'Zeitlimit Zeitfahren', 25);
INSERT INTO Typ VALUES ('lmt', '3', '99', 'Zeitlimit Koeffizient 3', 13);
INSERT INTO Typ VALUES ('lmt', '4', '99', 'Zeitlimit Koeffizient 4', 15);
INSERT INTO Typ VALUES ('lmt', '5', '99', 'Zeitlimit Koeffizient 5', 17);
INSERT INTO Typ VALUES ('lmt', '6', '99', 'Zeitlimit Koeffizient 6', 20);

-- Gap in seconds that still counts as the same group at the finish.
INSERT INTO Typ VALUES ('zna', 'efl', '1', 'Zeitabstand Flachetappe', NULL);
INSERT INTO Typ VALUES ('zna', 'ehg', '3', 'Zeitabstand sonstige Etappen', NULL);

-- Sprint points, version 1: prologue, intermediate sprints and finishes, with time bonus in seconds.
INSERT INTO PunkteSprint VALUES (1, 'apr', 1, 10, 0);
INSERT INTO PunkteSprint VALUES (1, 'apr', 2, 6, 0);
INSERT INTO PunkteSprint VALUES (1, 'apr', 3, 4, 0);
INSERT INTO PunkteSprint VALUES (1, 'sfe', 1, 6, 6);
INSERT INTO PunkteSprint VALUES (1, 'sfe', 2, 4, 4);
INSERT INTO PunkteSprint VALUES (1, 'sfe', 3, 2, 2);
INSERT INTO PunkteSprint VALUES (1, 'see', 1, 6, 6);
INSERT INTO PunkteSprint VALUES (1, 'see', 2, 4, 4);
INSERT INTO PunkteSprint VALUES (1, 'see', 3, 2, 2);
INSERT INTO PunkteSprint VALUES (1, 'sse', 1, 6, 0);
INSERT INTO PunkteSprint VALUES (1, 'sse', 2, 4, 0);
INSERT INTO PunkteSprint VALUES (1, 'sse', 3, 2, 0);
INSERT INTO PunkteSprint VALUES (1, 'zee', 1, 35, 20);
INSERT INTO PunkteSprint VALUES (1, 'zee', 2, 30, 12);
INSERT INTO PunkteSprint VALUES (1, 'zee', 3, 26, 8);
INSERT INTO PunkteSprint VALUES (1, 'zee', 4, 22, 0);
INSERT INTO PunkteSprint VALUES (1, 'zee', 5, 20, 0);
INSERT INTO PunkteSprint VALUES (1, 'zee', 6, 18, 0);
INSERT INTO PunkteSprint VALUES (1, 'zee', 7, 16, 0);
INSERT INTO PunkteSprint VALUES (1, 'zee', 8, 14, 0);
INSERT INTO PunkteSprint VALUES (1, 'zfe', 1, 35, 20);
INSERT INTO PunkteSprint VALUES (1, 'zfe', 2, 30, 12);
INSERT INTO PunkteSprint VALUES (1, 'zfe', 3, 26, 8);
INSERT INTO PunkteSprint VALUES (1, 'zfe', 4, 22, 0);
INSERT INTO PunkteSprint VALUES (1, 'zfe', 5, 20, 0);
INSERT INTO PunkteSprint VALUES (1, 'zse', 1, 35, 0);
INSERT INTO PunkteSprint VALUES (1, 'zse', 2, 30, 0);
INSERT INTO PunkteSprint VALUES (1, 'zse', 3, 26, 0);
INSERT INTO PunkteSprint VALUES (1, 'zse', 4, 22, 0);
INSERT INTO PunkteSprint VALUES (1, 'zse', 5, 20, 0);
INSERT INTO PunkteSprint VALUES (1, 'zbe', 1, 25, 20);
INSERT INTO PunkteSprint VALUES (1, 'zbe', 2, 22, 12);
INSERT INTO PunkteSprint VALUES (1, 'zbe', 3, 20, 8);
INSERT INTO PunkteSprint VALUES (1, 'zbe', 4, 18, 0);
INSERT INTO PunkteSprint VALUES (1, 'zbe', 5, 16, 0);
INSERT INTO PunkteSprint VALUES (1, 'zhe', 1, 20, 20);
INSERT INTO PunkteSprint VALUES (1, 'zhe', 2, 17, 12);
INSERT INTO PunkteSprint VALUES (1, 'zhe', 3, 15, 8);
INSERT INTO PunkteSprint VALUES (1, 'zhe', 4, 13, 0);
INSERT INTO PunkteSprint VALUES (1, 'zhe', 5, 11, 0);
INSERT INTO PunkteSprint VALUES (1, 'zez', 1, 15, 0);
INSERT INTO PunkteSprint VALUES (1, 'zez', 2, 12, 0);
INSERT INTO PunkteSprint VALUES (1, 'zez', 3, 10, 0);
INSERT INTO PunkteSprint VALUES (1, 'zez', 4, 8, 0);
INSERT INTO PunkteSprint VALUES (1, 'zez', 5, 6, 0);

-- Mountain points, version 1: bk climbs, bl climbs counting double.
INSERT INTO PunkteBerg VALUES (1, 'bkh', 1, 20);
INSERT INTO PunkteBerg VALUES (1, 'bkh', 2, 16);
INSERT INTO PunkteBerg VALUES (1, 'bkh', 3, 12);
INSERT INTO PunkteBerg VALUES (1, 'bkh', 4, 8);
INSERT INTO PunkteBerg VALUES (1, 'bkh', 5, 4);
INSERT INTO PunkteBerg VALUES (1, 'bk1', 1, 10);
INSERT INTO PunkteBerg VALUES (1, 'bk1', 2, 8);
INSERT INTO PunkteBerg VALUES (1, 'bk1', 3, 6);
INSERT INTO PunkteBerg VALUES (1, 'bk1', 4, 4);
INSERT INTO PunkteBerg VALUES (1, 'bk2', 1, 5);
INSERT INTO PunkteBerg VALUES (1, 'bk2', 2, 3);
INSERT INTO PunkteBerg VALUES (1, 'bk2', 3, 2);
INSERT INTO PunkteBerg VALUES (1, 'bk3', 1, 2);
INSERT INTO PunkteBerg VALUES (1, 'bk3', 2, 1);
INSERT INTO PunkteBerg VALUES (1, 'bk4', 1, 1);
INSERT INTO PunkteBerg VALUES (1, 'blh', 1, 40);
INSERT INTO PunkteBerg VALUES (1, 'blh', 2, 32);
INSERT INTO PunkteBerg VALUES (1, 'blh', 3, 24);
INSERT INTO PunkteBerg VALUES (1, 'blh', 4, 16);
INSERT INTO PunkteBerg VALUES (1, 'blh', 5, 8);
INSERT INTO PunkteBerg VALUES (1, 'bl1', 1, 20);
INSERT INTO PunkteBerg VALUES (1, 'bl1', 2, 16);
INSERT INTO PunkteBerg VALUES (1, 'bl1', 3, 12);
INSERT INTO PunkteBerg VALUES (1, 'bl1', 4, 8);
INSERT INTO PunkteBerg VALUES (1, 'bl2', 1, 10);
INSERT INTO PunkteBerg VALUES (1, 'bl2', 2, 6);
INSERT INTO PunkteBerg VALUES (1, 'bl2', 3, 4);
INSERT INTO PunkteBerg VALUES (1, 'bl3', 1, 4);
INSERT INTO PunkteBerg VALUES (1, 'bl3', 2, 2);
INSERT INTO PunkteBerg VALUES (1, 'bl4', 1, 2);

-- Prize money, version 1, by range of places.
INSERT INTO Prämien VALUES (1, 'TmTeilnahm', 1, 999, 50000);
INSERT INTO Prämien VALUES (1, 'EtpPos', 1, 1, 8000);
INSERT INTO Prämien VALUES (1, 'EtpPos', 2, 2, 4000);
INSERT INTO Prämien VALUES (1, 'EtpPos', 3, 3, 2000);
INSERT INTO Prämien VALUES (1, 'EtpPos', 4, 10, 1000);
INSERT INTO Prämien VALUES (1, 'EtpPos', 11, 20, 500);
INSERT INTO Prämien VALUES (1, 'EtpNaw', 1, 1, 500);
INSERT INTO Prämien VALUES (1, 'EtpSpr', 1, 1, 800);
INSERT INTO Prämien VALUES (1, 'EtpSpr', 2, 2, 450);
INSERT INTO Prämien VALUES (1, 'EtpSpr', 3, 3, 300);
INSERT INTO Prämien VALUES (1, 'AggrFhr', 1, 1, 2000);
INSERT INTO Prämien VALUES (1, 'AggrFhrSum', 1, 1, 20000);
INSERT INTO Prämien VALUES (1, 'EtpBrgHC', 1, 1, 800);
INSERT INTO Prämien VALUES (1, 'EtpBrgHC', 2, 2, 450);
INSERT INTO Prämien VALUES (1, 'EtpBrgHC', 3, 3, 300);
INSERT INTO Prämien VALUES (1, 'EtpBrg1', 1, 1, 650);
INSERT INTO Prämien VALUES (1, 'EtpBrg1', 2, 2, 400);
INSERT INTO Prämien VALUES (1, 'EtpBrg2', 1, 1, 500);
INSERT INTO Prämien VALUES (1, 'EtpBrg2', 2, 2, 250);
INSERT INTO Prämien VALUES (1, 'EtpBrg3', 1, 1, 300);
INSERT INTO Prämien VALUES (1, 'EtpBrg4', 1, 1, 200);
INSERT INTO Prämien VALUES (1, 'EtpTmZf', 1, 1, 10000);
INSERT INTO Prämien VALUES (1, 'EtpTmZf', 2, 2, 5000);
INSERT INTO Prämien VALUES (1, 'EtpTmZf', 3, 3, 3000);
INSERT INTO Prämien VALUES (1, 'EtpTeam', 1, 1, 2800);
INSERT INTO Prämien VALUES (1, 'GesPos', 1, 1, 450000);
INSERT INTO Prämien VALUES (1, 'GesPos', 2, 2, 200000);
INSERT INTO Prämien VALUES (1, 'GesPos', 3, 3, 100000);
INSERT INTO Prämien VALUES (1, 'GesPos', 4, 10, 10000);
INSERT INTO Prämien VALUES (1, 'GesPos', 11, 20, 2000);
INSERT INTO Prämien VALUES (1, 'GesNaw', 1, 1, 20000);
INSERT INTO Prämien VALUES (1, 'GesComb', 1, 1, 10000);
INSERT INTO Prämien VALUES (1, 'GesSpr', 1, 1, 25000);
INSERT INTO Prämien VALUES (1, 'GesSpr', 2, 2, 15000);
INSERT INTO Prämien VALUES (1, 'GesSpr', 3, 3, 10000);
INSERT INTO Prämien VALUES (1, 'GesBrg', 1, 1, 25000);
INSERT INTO Prämien VALUES (1, 'GesBrg', 2, 2, 15000);
INSERT INTO Prämien VALUES (1, 'GesBrg', 3, 3, 10000);
INSERT INTO Prämien VALUES (1, 'GesTeam', 1, 1, 50000);
INSERT INTO Prämien VALUES (1, 'GesTeam', 2, 2, 30000);
INSERT INTO Prämien VALUES (1, 'GesTeam', 3, 3, 20000);
INSERT INTO Prämien VALUES (1, 'TrkGelb', 1, 1, 500);
INSERT INTO Prämien VALUES (1, 'TrkGrün', 1, 1, 300);
INSERT INTO Prämien VALUES (1, 'TrkRot', 1, 1, 300);
INSERT INTO Prämien VALUES (1, 'TrkWeiss', 1, 1, 300);

-- ===== Teilnehmer (008): the team to copy from ========================================
-- The team dialog creates a team only as a copy of an existing one, so one complete team ships.
INSERT INTO Team (TourJahr, TeamName, Kurzform, TStartNr, UCI, Herkunft, Farbe1, Farbe2, Farbe3, Farbe4,
    Hose1, Hose2, Sponsor1, Sponsor2, TrikotBild, Strategie, PlatzTeam, Status)
    VALUES (2025, 'Vorlage-Team', 'VOR', 1, 'WT', 'GER', 'wei', 'rot', 'swz', 'wei', 'swz', 'swz',
    'Vorlage', '', 'trkVORob.JPG', 0, 0, 'neu');
-- ===== end Teilnehmer ==================================================================
