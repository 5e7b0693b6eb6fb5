' Declares part of a DotNetBar Office2007-style form class that holds a component container, a SQL
' Server connection and an array of Setting values.
Imports DevComponents.DotNetBar
Imports ZalmeLia
Imports GSBLL
Imports GSPrestaShop.Model
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports FluentValidation
Imports FluentValidation.Results

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmAccount
    Inherits DevComponents.DotNetBar.Office2007Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared without a value, so it stays Nothing until code in the class assigns a connection.
    ''' </summary>
    Private objConn As SqlConnection
    ''' <summary>
    ''' Also starts as Nothing, so code must assign the array before indexing it.
    ''' </summary>
    Private settings() As Setting

End Class
