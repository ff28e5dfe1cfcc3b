' Nests two enums that give numeric codes to log severity kinds and to log destinations; Errors is
' 0 and Enhanced is 5.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Data.OleDb
Imports System.Management
Imports System.Xml


Public Class TalronoEnum

    Enum LogType
        Errors = 0
        Information = 1
        SuccessAudit = 2
        Warning = 3
        FailureAudit = 4
        Enhanced = 5
    End Enum

    Enum Target
        Logging = 0
        Text = 1
        XML = 2
        Database = 3
    End Enum

End Class
