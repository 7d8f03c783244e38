-- Schema of the portal's SQLite database (App_Data/Portal.db); the start creates the database from it where there is none.
CREATE TABLE PORTALUSER (
    PUN_SLNO         INTEGER PRIMARY KEY,
    PUC_EMAIL        TEXT NOT NULL,
    PUC_DISPLAYNAME  TEXT NOT NULL,
    PUC_ACTIVATIONID TEXT
);

CREATE TABLE HOSPITAL (
    HSN_SLNO INTEGER PRIMARY KEY,
    HSC_NAME TEXT NOT NULL
);
