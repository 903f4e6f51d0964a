' Holds one DataSet and two ADODB Recordsets, visible only inside this module.
Imports MySql.Data.MySqlClient
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient

Module Module5

    Dim DS As New DataSet
    Dim TDataRc As New Recordset
    Dim TDataRc1 As New Recordset


End Module
