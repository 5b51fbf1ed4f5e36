-- Stand-in for the TV Server's MySQL database mptvdb: only the table and columns that
-- IRS.vb reads and writes, and the user that Settings.xml names. Loading it empties the table.
CREATE DATABASE IF NOT EXISTS mptvdb;
CREATE USER IF NOT EXISTS 'irs'@'localhost' IDENTIFIED BY 'irs';
GRANT ALL ON mptvdb.* TO 'irs'@'localhost';
USE mptvdb;
DROP TABLE IF EXISTS recording;
CREATE TABLE recording (
  idRecording INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  title VARCHAR(2000) NOT NULL,
  episodeName VARCHAR(2000) NOT NULL DEFAULT '',
  seriesNum VARCHAR(200) NOT NULL DEFAULT '',
  episodeNum VARCHAR(200) NOT NULL DEFAULT '',
  fileName VARCHAR(1024) NOT NULL,
  isRecording TINYINT(1) NOT NULL DEFAULT 0
);
