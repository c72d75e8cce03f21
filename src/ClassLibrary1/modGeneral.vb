' Holds settings shared by the rest of the program: folder paths built once from the desktop and
' the startup folder, negative codes for card backs and a hidden card, enums naming game types and
' sites, and a blocking pause.
Option Explicit On
Module modGeneral
    Public desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    ''' <summary>
    ''' StartupPath has no trailing separator; one is added here so the folders below can append
    ''' directly.
    ''' </summary>
    Public appPath As String = System.Windows.Forms.Application.StartupPath & IO.Path.DirectorySeparatorChar
    Public imageFolderPath As String = appPath & "images" & IO.Path.DirectorySeparatorChar
    Public soundFolderPath As String = appPath & "sounds" & IO.Path.DirectorySeparatorChar
    ''' <summary>
    ''' Negative, so these codes never collide with the non-negative card numbers that the hand code
    ''' splits into suit and rank.
    ''' </summary>
    Public Const CARD_SMALL_BACK As Integer = -1
    Public Const CARD_BIG_BACK As Integer = -2
    Public Const CARD_MYSTERY As Integer = -3

    Public Enum gameTypes
        TexasHoldem = 0
        Omaha = 1
        OmahaHiLow = 2
        SevenStud = 3
        unknown = 99
    End Enum

    Public Enum casinos
        unknown = 0
        partypoker = 1
        interpoker = 2
        b2b = 3
        svenskaspel = 4
        pokerstars = 5
        prima = 6
        fulltilt = 7
    End Enum

    Public Sub waitTime(ByVal tm As Integer)
        Threading.Thread.Sleep(tm)
    End Sub

End Module
