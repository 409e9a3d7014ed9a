-- The program's database in its plainest working form: the dbo tables that the forms read and
-- write. The company tables are the program's own (SIRKETEKLEMEPENCERESI creates them).
CREATE DATABASE ARAS
GO
USE ARAS
GO
CREATE TABLE [dbo].[Sirketler] ([SirketKod] [varchar] (3) NOT NULL PRIMARY KEY, [SirketAdi] [varchar] (20) NOT NULL, [SirketUzunAdi] [varchar] (40) NULL, [Sifre] [varchar] (20) NULL, [Durumu] [varchar] (10) NULL, [Donemi] [varchar] (10) NULL)
GO
CREATE TABLE [dbo].[Kullanicilar] ([KullaniciKodu] [varchar] (20) NOT NULL PRIMARY KEY, [KullaniciAdi] [varchar] (30) NOT NULL, [Sifre] [varchar] (20) NOT NULL DEFAULT '')
GO
CREATE TABLE [dbo].[KullaniciYetkileri] ([KullaniciKodu] [varchar] (20) NOT NULL, [SirketKod] [varchar] (3) NOT NULL, PRIMARY KEY ([KullaniciKodu], [SirketKod]))
GO
CREATE TABLE [dbo].[GRIDAYAR2] ([Form] [varchar] (50) NOT NULL, [Kullanan] [varchar] (20) NOT NULL, [ColNumber] [varchar] (10) NULL, [ColName] [varchar] (50) NULL, [ColHeader] [varchar] (50) NULL, [ColWidth] [varchar] (10) NULL, [ColVisible] [varchar] (10) NULL, [ColNullValue] [varchar] (50) NULL, [ColMaxLenght] [varchar] (10) NULL, [ColReadOnly] [varchar] (10) NULL)
GO
CREATE TABLE [dbo].[RAPORSECIM] ([RaporAdi] [varchar] (100) NOT NULL, [Kullanan] [varchar] (20) NOT NULL, [RaporTuru] [varchar] (50) NULL, [SirketKod] [varchar] (3) NULL)
GO
CREATE TABLE [dbo].[TANIMLAR] ([IslemTuru] [varchar] (50) NOT NULL, [FormTuru] [varchar] (50) NULL, [TanimTuru] [varchar] (50) NOT NULL, [Tanim] [varchar] (100) NULL, [SirketKod] [varchar] (3) NOT NULL)
GO
CREATE TABLE [dbo].[ARASEKSTREORTALAMAVADE] ([HesapKodu] [varchar] (20) NOT NULL, [OrtalamaVade] [float] NULL)
GO
INSERT INTO [dbo].[Kullanicilar] ([KullaniciKodu], [KullaniciAdi], [Sifre]) VALUES ('ARAS', 'ARAS', '')
GO
