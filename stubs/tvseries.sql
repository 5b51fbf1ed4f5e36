-- Stand-in for the TVSeries SQLite database: only the tables and columns that IRS.vb reads.
CREATE TABLE online_series (ID INTEGER PRIMARY KEY, Pretty_Name TEXT);
CREATE TABLE online_episodes (SeriesID INTEGER, EpisodeName TEXT, SeasonIndex INTEGER, EpisodeIndex INTEGER);
