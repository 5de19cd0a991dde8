-- Project database of the stand-in host program: the support tables it reads.
CREATE TABLE IF NOT EXISTS Stations (Station_ID TEXT PRIMARY KEY, Station_Name TEXT, Station_Type TEXT, Latitude REAL, Longitude REAL, Agency TEXT);
CREATE TABLE IF NOT EXISTS PCodes (PCode TEXT PRIMARY KEY, Anal_Name TEXT, Units TEXT, Min_Limit REAL, Max_Limit REAL);
CREATE TABLE IF NOT EXISTS CCodes (CCode TEXT PRIMARY KEY, CCode_Name TEXT, Description TEXT);
CREATE TABLE IF NOT EXISTS RCodes (RCode TEXT PRIMARY KEY, Description TEXT);
CREATE TABLE IF NOT EXISTS QCodes (QCode TEXT PRIMARY KEY, QCode_Name TEXT, Description TEXT);
CREATE TABLE IF NOT EXISTS Agencies (Agency TEXT PRIMARY KEY, Agency_Name TEXT, Description TEXT);
CREATE TABLE IF NOT EXISTS ConvGrp (ConvGroup TEXT, ConvFrom TEXT, ConvTo TEXT, PRIMARY KEY (ConvGroup, ConvFrom));
