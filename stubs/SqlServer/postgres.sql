-- The SQL Server stand-in's PostgreSQL side, run once on a new database by a superuser.
-- sysobjects names the tables, compared without case as in SQL Server.
create extension if not exists citext;
create view sysobjects as select table_name::citext as name from information_schema.tables where table_schema = 'public';
grant select on sysobjects to public;
-- datediff('d', a, b): the days from a to b (the stand-in quotes the date part).
create function datediff(part text, a timestamp, b timestamp) returns integer language sql as 'select b::date - a::date';
-- The program's date literals are mm/dd/yyyy.
alter database :"DBNAME" set DateStyle = 'ISO, MDY';
