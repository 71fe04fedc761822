-- The company database tables that the Item wise Sales report and its look-ups read (SQL Server).
create table icitems (itemcode varchar(20) primary key, itemdesc varchar(100));
create table ictran (vochtype varchar(3), vochno int, vochdate datetime, itemcode varchar(20), qty decimal(18,3), rate decimal(18,3), iscancel int);
create table glmast (vochtype varchar(3), vochno int, corrcode varchar(15), projcode int, sunitprefix varchar(2));
create table glsalesunits (sunitcode int primary key, sunitprefix varchar(2), sunitdesc varchar(50), iscancel int);
create table glprojects (projcode int primary key, projdesc varchar(50));
create table glaccounts (acctcode varchar(15) primary key, acctname varchar(100));
