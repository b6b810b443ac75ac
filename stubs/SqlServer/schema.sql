-- Schema of the SupplyLogic tables that LORLELOR reads and writes, for the SQL Server stand-in.
-- The stand-in attaches the database file made from it as schema cdr, so cdr.customer resolves.
-- Only the tables and columns that the program's statements name are here.
create table company (CompanyID integer primary key, Company varchar(100), ContactEmail varchar(100), Phone varchar(30), CompanyLicense varchar(50), CompanyKey varchar(100), Verification varchar(100));
create table object (objid integer primary key, clsid integer, ObjDeleted bit default 0);
create table state (objid integer primary key, code varchar(2));
create table customer (objid integer primary key, num integer, name varchar(100), ShipToAttention varchar(100), ShipToAddressLine1 varchar(100), ShipToAddressLine2 varchar(100), ShipToCity varchar(50), ShipToStateOID integer, ShipToZipCode varchar(10), PhoneNumber varchar(30), EDIEmail varchar(100), ResaleNum varchar(50), TobaccoLicenseNum varchar(50), CustomerStatus integer, UseEDI bit);
create table salesorder (objid integer primary key, customeroid integer, status integer, InvoicedDate datetime, TotalOrder float, EDIDate datetime);
create table salesorderline (objid integer primary key, salesorderoid integer, itemoid integer, type integer, status integer, Unit integer, PickedQty float, LineTotal float);
create table item (objid integer primary key, name varchar(100), categoryoid integer, classoid integer, unit1UM varchar(10), unit2UM varchar(10), unit3UM varchar(10), unit4UM varchar(10));
create table category (objid integer primary key, name varchar(100));
create table class (objid integer primary key, name varchar(100));
create table scancode (itemoid integer, Unit integer, scancode varchar(20));
