-- The database of both demo apps: its user, the tables demo1 to demo4 and their demo rows, put
-- back as they were each time it is loaded. Only demo4's times carry the date of their row.
CREATE DATABASE IF NOT EXISTS ScheduleTestData;
CREATE USER IF NOT EXISTS 'scheduletest'@'%' IDENTIFIED BY 'scheduletest';
GRANT SELECT, INSERT, UPDATE, DELETE ON ScheduleTestData.* TO 'scheduletest'@'%';
USE ScheduleTestData;

DROP TABLE IF EXISTS demo1;
CREATE TABLE demo1 (
    ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    StartTime DATETIME NULL,
    EndTime DATETIME NULL,
    EventDate DATETIME NOT NULL,
    Task VARCHAR(100) NULL
);
INSERT INTO demo1 (EventDate, StartTime, EndTime, Task) VALUES
    ('2013-03-12', '1900-01-01 09:00', '1900-01-01 10:00', 'Team meeting'),
    ('2013-03-14', '1900-01-01 08:30', '1900-01-01 10:30', 'Dentist'),
    ('2013-03-14', '1900-01-01 10:00', '1900-01-01 11:30', 'Project review'),
    ('2013-03-19', '1900-01-01 11:00', '1900-01-01 12:00', 'Lunch with Anna'),
    ('2013-03-21', '1900-01-01 08:00', '1900-01-01 09:00', 'Weekly report'),
    ('2013-03-15', NULL, '1900-01-01 11:00', 'Call back later'),
    ('2013-04-02', '1900-01-01 09:00', '1900-01-01 10:00', 'Quarter planning');

DROP TABLE IF EXISTS demo2;
CREATE TABLE demo2 (
    ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    BeginTime DATETIME NULL,
    EndTime DATETIME NULL,
    Name VARCHAR(50) NULL,
    Task VARCHAR(100) NULL
);
INSERT INTO demo2 (Name, BeginTime, EndTime, Task) VALUES
    ('Alice', '1900-01-01 08:00', '1900-01-01 10:00', 'Planning'),
    ('Alice', '1900-01-01 09:00', '1900-01-01 11:00', 'Interviews'),
    ('Bob', '1900-01-01 10:00', '1900-01-01 12:00', 'Support desk'),
    ('Bob', '1900-01-01 13:00', '1900-01-01 15:00', 'Testing'),
    ('Carol', '1900-01-01 14:00', '1900-01-01 18:00', 'Release'),
    ('Carol', '1900-01-01 16:00', NULL, 'On call');

DROP TABLE IF EXISTS demo3;
CREATE TABLE demo3 (
    ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    EventDate DATETIME NULL,
    BeginTime DATETIME NULL,
    EndTime DATETIME NULL,
    Station VARCHAR(50) NULL,
    Program VARCHAR(100) NULL
);
INSERT INTO demo3 (Station, EventDate, BeginTime, EndTime, Program) VALUES
    ('Radio One', '2013-03-12', '1900-01-01 08:00', '1900-01-01 10:00', 'Morning Show'),
    ('Radio One', '2013-03-12', '1900-01-01 10:00', '1900-01-01 12:00', 'News Hour'),
    ('Radio Two', '2013-03-12', '1900-01-01 09:00', '1900-01-01 11:00', 'Classics'),
    ('Radio Two', '2013-03-13', '1900-01-01 12:00', '1900-01-01 14:00', 'Jazz Lunch'),
    ('Radio One', '2013-03-13', '1900-01-01 15:00', '1900-01-01 18:00', 'Afternoon Drive'),
    ('Radio One', '2013-03-13', NULL, '1900-01-01 17:00', 'Late Special'),
    ('Radio Two', NULL, '1900-01-01 16:00', '1900-01-01 17:00', 'Repeat');

DROP TABLE IF EXISTS demo4;
CREATE TABLE demo4 (
    ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    StartTime DATETIME NULL,
    EndTime DATETIME NULL,
    Task VARCHAR(100) NULL
);
INSERT INTO demo4 (StartTime, EndTime, Task) VALUES
    ('2013-03-13 09:00', '2013-03-13 10:30', 'Code review'),
    ('2013-03-15 08:00', '2013-03-15 09:30', 'Sprint planning'),
    ('2013-03-15 09:00', '2013-03-15 10:00', 'Customer call'),
    ('2013-03-20 10:30', '2013-03-20 12:00', 'Training'),
    ('2013-03-22 10:00', NULL, 'Open end'),
    ('2013-04-03 09:00', '2013-04-03 10:00', 'Board meeting');
