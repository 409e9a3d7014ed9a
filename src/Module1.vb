' Holds global settings, including the CONNECTION string the transfer form opens, plus a default
' company code and status.
Imports System.Data.SqlClient

Module Module1
   
    Public SERVERNAME As String = "."

    Public USERNAME As String = "sa"
    Public USERPWD As String = ""
    Public DATABASENAME As String = "ARAS"

    Public SIRKETKODU As String = "A01"
    Public SIRKETDURUMU As String = "Aktif"

    Public CONNECTION As String

    Public CONNECTIONMASTER As String

    Public KULLANICI As String

End Module
