-- Stand-in for the AS400 server's data: its libraries GALDEF, GALCRT and GALNOT as PostgreSQL schemas,
-- with the tables and columns that the program names, DB2's IfNull, CHGPWD and the JIADEF program.
-- HEARINGS, WITNESS, CUSTODY, FEES and SMSSET are plain tables for the module stand-ins' data.
Create Schema If Not Exists GALDEF;
Create Schema If Not Exists GALCRT;
Create Schema If Not Exists GALNOT;

Create Or Replace Function public.IfNull(anycompatible, anycompatible) Returns anycompatible Language sql Immutable As 'Select Coalesce($1, $2)';
-- CHGPWD: a user changes the password of its own profile.
Create Or Replace Function public.chgpwd(NewPassword text) Returns void Language plpgsql As
  $$ Begin Execute format('Alter Role %I Password %L', session_user, NewPassword); End $$;
-- An AS400 program; authority to it is the EXECUTE privilege.
Create Or Replace Function GALDEF.JIADEF() Returns void Language sql As '';
Revoke Execute On Function GALDEF.JIADEF() From Public;

Create Table If Not Exists GALDEF.DEFSFT (SFTCO VarChar(40) Primary Key);
Create Table If Not Exists GALDEF.DEFSECUSR (SECUSR VarChar(10) Primary Key, SECNAM VarChar(40) Not Null Default '',
  SECUSRGRP VarChar(10) Not Null Default '', SECLAWRGS Integer Not Null Default 0,
  SECD01 Char(1) Default '', SECD02 Char(1) Default '', SECD03 Char(1) Default '', SECD04 Char(1) Default '', SECD05 Char(1) Default '',
  SECD06 Char(1) Default '', SECD07 Char(1) Default '', SECD08 Char(1) Default '', SECD09 Char(1) Default '', SECD10 Char(1) Default '',
  SECD11 Char(1) Default '', SECD12 Char(1) Default '', SECD13 Char(1) Default '', SECD14 Char(1) Default '', SECD15 Char(1) Default '',
  SECD16 Char(1) Default '', SECD17 Char(1) Default '', SECD18 Char(1) Default '');
Create Table If Not Exists GALDEF.DEFNOT (NOTYER SmallInt, NOTTYP VarChar(2), NOTSEQ Integer, NOTLTP VarChar(2), NOTLIT SmallInt,
  NOTETP Integer, NOTTSKDAT Integer, NOTTSKUSR VarChar(10) Default '', NOTTSKID VarChar(10) Default '');
Create Table If Not Exists GALDEF.DEFDTA (DEFYER SmallInt, DEFTYP VarChar(2), DEFSEQ Integer, DEFLTP VarChar(2), DEFLIT SmallInt);
Create Table If Not Exists GALDEF.DEFATYDTA (DEFATYYER SmallInt, DEFATYTYP VarChar(2), DEFATYSEQ Integer, DEFATYLTP VarChar(2), DEFATYLIT SmallInt,
  DEFATYCDT Integer Default 0, DEFATYATR Integer, DEFATYCLK VarChar(10));
Create Table If Not Exists GALDEF.DEFMAC (MACCOD VarChar(10) Primary Key, MACTXT VarChar(256) Default '');
Create Table If Not Exists GALCRT.MASCRM (MASYER SmallInt, MASTYP VarChar(2), MASSEQ Integer, MASLTP VarChar(2), MASLIT SmallInt, MASNAM VarChar(40));
Create Table If Not Exists GALCRT.MASCIV (Like GALCRT.MASCRM);
Create Table If Not Exists GALCRT.LAWADR (LAWRGS Integer Primary Key, LAWNAM VarChar(40));

Create Table If Not Exists GALCRT.HEARINGS (HRGYER SmallInt, HRGTYP VarChar(2), HRGSEQ Integer, HRGLTP VarChar(2), HRGLIT SmallInt,
  HRGDAT Integer, HRGTIM VarChar(5), HRGDSC VarChar(60));
Create Table If Not Exists GALDEF.WITNESS (WITYER SmallInt, WITTYP VarChar(2), WITSEQ Integer, WITLTP VarChar(2), WITLIT SmallInt, WITNAM VarChar(40));
Create Table If Not Exists GALDEF.CUSTODY (CUSYER SmallInt, CUSTYP VarChar(2), CUSSEQ Integer, CUSLTP VarChar(2), CUSLIT SmallInt, CUSDAT Integer, CUSSTS VarChar(20));
Create Table If Not Exists GALDEF.FEES (FEEYER SmallInt, FEETYP VarChar(2), FEESEQ Integer, FEELTP VarChar(2), FEELIT SmallInt, FEEDAT Integer, FEEAMT Numeric(9,2));
Create Table If Not Exists GALDEF.SMSSET (SMSKEY VarChar(20) Primary Key, SMSVAL VarChar(80) Default '');

Grant Usage On Schema GALDEF, GALCRT, GALNOT To Public;
Grant Select, Insert, Update On All Tables In Schema GALDEF, GALCRT To Public;
