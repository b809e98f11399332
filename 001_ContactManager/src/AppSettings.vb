Option Strict On
Option Explicit On
Imports System.Drawing.Printing
Imports System
Imports System.Drawing
Imports System.Data.OleDb
Module AppSettings

    ''' <summary>
    ''' Module-level, so one copy of this record is shared by every caller in the program; its
    ''' fields stay empty until code fills them in.
    ''' </summary>
    Public ErrorReportInfo As SettingsRecord
    ''' <summary>
    ''' Fields declared with Dim inside a Structure are Public, so every field below can be read and
    ''' set from outside the module.
    ''' </summary>
    Public Structure SettingsRecord
        Dim ExecutableName As String
        Dim ExecutableBuild As String
        ''' <summary>
        ''' ErrorDate and ErrorTime are both Date values, so each one holds a full date and time.
        ''' </summary>
        Dim ErrorDate As Date
        Dim ErrorTime As Date
        Dim MachineName As String
        Dim UserName As String
        Dim ErrorMessage As String
        Dim ErrorSource As String
        Dim ErrorNote As String
        Dim ErrorStackTrace As String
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
    Public DbConnectionString As String
    Public SettingText20 As String
    Public DbProvider As String
    Public SettingFlag01 As Boolean
    Public ResourcePath As String
    Public ResourceDb As String

    Public UserPreferencesPath As String
    Public UserPreferencesDb As String
    Public UserDataPath As String
    Public UserDataDb As String
    Public PicturesPath As String
    Public AppStartupPath As String
    ''' <summary>
    ''' Fields without an initialiser start at their type's default: Nothing for String and Form,
    ''' False for Boolean, 0 for Byte.
    ''' </summary>
    Public IsLoggedIn As Boolean
    Public SettingByte As Byte
    Public SettingsHostForm As Form

    Public SettingText30 As String
    Public SettingText31 As String
    Public SmtpServer As String
    Public SmtpEmailAddress As String

    Public SelectedTextColor As Color
    Public SelectedBackColor As Color
    Public SettingFlagDefault As Boolean = False
    Public TextColor As Color = Color.FromName("Black")
    Public BackgroundColor As Color = Color.FromName("LightSteelBlue")
    ''' <summary>
    ''' Initialisers run in declaration order and Color is a structure, so this copies Black once at
    ''' start-up; later changes to TextColor do not change DefaultTextColor.
    ''' </summary>
    Public DefaultTextColor As Color = TextColor
    ''' <summary>
    ''' Same value copy as above: this keeps LightSteelBlue even if BackgroundColor is reassigned.
    ''' </summary>
    Public DefaultBackgroundColor As Color = BackgroundColor

End Module
