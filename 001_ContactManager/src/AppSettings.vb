Option Strict On
Option Explicit On
Imports System.Drawing.Printing
Imports System
Imports System.Drawing
Imports System.Data.OleDb
Module AppSettings

    Public CurrentSettings As SettingsRecord
    Public Structure SettingsRecord
        Dim Field01 As String
        Dim Field02 As String
        Dim Timestamp01 As Date
        Dim Timestamp02 As Date
        Dim Field03 As String
        Dim Field04 As String
        Dim Field05 As String
        Dim Field06 As String
        Dim Field07 As String
        Dim Field08 As String
    End Structure
    Public SettingText01 As String
    Public SettingText02 As String
    Public SettingText03 As String
    Public SettingText04 As String
    Public SettingText05 As String
    Public SettingText06 As String
    Public SettingText07 As String
    Public SettingText08 As String
    Public SettingText09 As String
    Public SettingText10 As String
    Public SettingText11 As String
    Public SettingText12 As String
    Public SettingText13 As String
    Public SettingText14 As String
    Public SettingText15 As String
    Public SettingText16 As String
    Public SettingText17 As String
    Public SettingText18 As String
    Public SettingText19 As String
    Public SettingText20 As String
    Public SettingText21 As String
    Public SettingFlag01 As Boolean
    Public SettingText22 As String
    Public SettingText23 As String

    Public SettingText24 As String
    Public SettingText25 As String
    Public SettingText26 As String
    Public SettingText27 As String
    Public SettingText28 As String
    Public SettingText29 As String
    Public SettingFlag02 As Boolean
    Public SettingByte As Byte
    Public SettingsHostForm As Form

    Public SettingText30 As String
    Public SettingText31 As String
    Public SettingText32 As String
    Public SettingText33 As String

    Public SelectedTextColor As Color
    Public SelectedBackColor As Color
    Public SettingFlagDefault As Boolean = False
    Public TextColor As Color = Color.FromName("Black")
    Public BackgroundColor As Color = Color.FromName("LightSteelBlue")
    Public DefaultTextColor As Color = TextColor
    Public DefaultBackgroundColor As Color = BackgroundColor

End Module
