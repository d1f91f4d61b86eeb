-- ZalbeLio: creates the database; run against master. The caller puts the data and log file paths in place of the two file names.
CREATE DATABASE ZalbeLio
ON PRIMARY (NAME = ZalbeLio_Data, FILENAME = '.mdf')
LOG ON (NAME = ZalbeLio_Log, FILENAME = '.ldf');
