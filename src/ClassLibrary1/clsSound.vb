' Plays short WAV sound effects for game actions through the Windows winmm PlaySound call, and
' sets the wave output volume. Each action sub passes a base name to Play_Sound, which appends
' ".wav" to soundFolderPath and plays it. Playback is skipped when soundOn is False or the stored
' volume is zero.
Option Explicit On
Public Class clsSound


    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" _
    (ByVal lpszName As String, ByVal hModule As Integer, _
    ByVal dwFlags As Integer) As Integer

    Private Const SND_FILENAME = &H20000
    Private Const SND_ASYNC = &H1
    Private Const SND_SYNC = &H0
    Private Const SND_LOOP = &H8

    Private Declare Function waveOutSetVolume Lib "winmm.dll" (ByVal uDeviceID As Integer, ByVal dwVolume As Integer) As Integer
    Private Declare Function waveOutGetNumDevs Lib "winmm.dll" () As Integer
    Private Declare Function waveOutGetVolume Lib "winmm.dll" (ByVal uDeviceID As Integer, ByVal lpdwVolume As Integer) As Integer

    ''' <summary>
    ''' Used here only to skip playback when zero; the stored value is never sent to the device.
    ''' </summary>
    Private mvarVolume As Integer = 5
    Public soundOn As Boolean = True

    Sub dealingCard()
        Play_Sound("dealCard")
    End Sub

    Sub moneyToPot()
        Play_Sound("potChips")
    End Sub
    Sub fold()
    End Sub
    Sub check()
        Play_Sound("check")
    End Sub
    Sub betSeveralChips()
        Play_Sound("betSeveralChips")
    End Sub
    Sub betOneChip()
        Play_Sound("betSeveralChips")
    End Sub

    Public Property volume() As Object
        Get
            volume = mvarVolume
        End Get
        Set(ByVal setValue As Object)
            mvarVolume = setValue
        End Set
    End Property



    Private Sub Play_Sound(ByVal sound As String)

        If sound = "" Then Exit Sub
        If soundOn = False Then Exit Sub
        If mvarVolume = 0 Then Exit Sub

        Try
            ' SND_ASYNC returns at once, and any exception is ignored so a sound failure does not
            ' stop the caller.
            PlaySound(soundFolderPath & sound & ".wav", 0, SND_FILENAME Or SND_ASYNC)

        Catch err As Exception
        End Try

    End Sub


    Public Sub Play_Sound_Volume(ByVal volume As Integer)

        If waveOutGetNumDevs() = 0 Then Exit Sub
        ' Choose is 1-based, so level 0 picks silence and level 10 picks full volume. Each value
        ' repeats one 16-bit level in both halves so both channels match.
        Dim setVolume As Integer = CInt(Choose(volume + 1, 0, &H8000800, &H10001000, &H20002000, &H38003800, &H58005800, &H80008000, &HA800A800, &HC000C000, &HD800D800, &HFFFFFFFF))
        waveOutSetVolume(0, setVolume)

    End Sub


End Class
