-- The practice server's PostgreSQL databases, for the throwaway cluster that stubs/start runs: im1web
-- (EMIS), im1tpp (TPP) and acrweb, with the tables the program's SQL uses and some patients.
CREATE DATABASE im1web;
CREATE DATABASE im1tpp;
CREATE DATABASE acrweb;
\c im1web
CREATE TABLE patient (patientid bigint PRIMARY KEY, organisationcode varchar(10), dateofbirth date);
CREATE TABLE consultation (consultationid bigint PRIMARY KEY, patientid bigint, effectivedate timestamp);
INSERT INTO patient VALUES (1, 'F84033', '1950-03-01'), (2, 'F84033', '1961-07-12'), (3, 'F84033', '1977-11-30'),
    (4, 'F84033', '1984-01-09'), (5, 'F84033', '2001-05-21');
\c im1tpp
CREATE TABLE srpatient (rowidentifier bigint PRIMARY KEY, idorganisation bigint, datebirth date);
CREATE TABLE srevent (rowidentifier bigint PRIMARY KEY, idpatient bigint, dateevent timestamp);
INSERT INTO srpatient VALUES (11, 7, '1949-02-14'), (12, 7, '1958-09-03'), (13, 7, '1990-12-25');
\c acrweb
CREATE SCHEMA apollosystems;
CREATE TABLE apollosystems.hostorganisation (organisationid varchar(10), organisation_name varchar(100), organisation_code varchar(10));
