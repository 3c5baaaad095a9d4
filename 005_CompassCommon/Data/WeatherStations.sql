-- WeatherStations.sql: source of Data/WeatherStations.mdb (a SQLite file under Jet's name, made by the
-- build with the sqlite3 tool). Geography reads the view qry_WeatherStations by position:
-- 0 ID, 1 City, 2 station key (text of digits; <key>.envdb in WeatherData.zip), 3 elevation (ft),
-- 4 State, 5/6 longitude degrees (negative west)/minutes, 7/8 latitude degrees/minutes,
-- 9 Thornthwaite moisture index.
CREATE TABLE tbl_WeatherStations (
  ID INT PRIMARY KEY, sCity TEXT NOT NULL, sKey TEXT NOT NULL UNIQUE, sState TEXT NOT NULL,
  fElevation SINGLE NOT NULL, iLatDeg INT NOT NULL, iLatMin INT NOT NULL,
  iLonDeg INT NOT NULL, iLonMin INT NOT NULL, iThornthwaite INT NOT NULL);

INSERT INTO tbl_WeatherStations VALUES
 (1,'Boston','14739','MA',20,42,22,-71,1,40),
 (2,'Atlanta','13874','GA',1027,33,38,-84,26,30),
 (3,'Miami','12839','FL',7,25,48,-80,18,20),
 (4,'Chicago','94846','IL',673,41,59,-87,54,10),
 (5,'Minneapolis','14922','MN',837,44,53,-93,13,0),
 (6,'Houston','12960','TX',97,29,59,-95,22,10),
 (7,'Denver','03017','CO',5434,39,50,-104,39,-40),
 (8,'Phoenix','23183','AZ',1107,33,26,-112,1,-90),
 (9,'Los Angeles','23174','CA',105,33,56,-118,24,-60),
 (10,'Seattle','24233','WA',433,47,27,-122,18,40),
 (11,'San Juan','11641','PR',10,18,26,-66,0,20);

CREATE VIEW qry_WeatherStations AS
  SELECT ID, sCity, sKey, fElevation, sState, iLonDeg, iLonMin, iLatDeg, iLatMin, iThornthwaite
  FROM tbl_WeatherStations ORDER BY ID;
