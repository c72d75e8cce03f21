' Looks for known hand-history folders under Program Files and builds two parallel collections:
' the folder paths found and a display name for each. search must be called first; it clears every
' collection, probes the candidate folders in a fixed order, then derives names from the private
' room list. Item i of myFolders_paths and item i of myFolders_casinoNames describe the same
' folder, counted from 1 as Collection is.
Imports System.Math
Imports System.IO


Public Class clsFindCasinoPaths

    Private programFilesPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
    Private myFolders_casinos As New Collection
    Public myFolders_paths As New Collection
    Public myFolders_casinoNames As New Collection


    ' FIND CASINO PATHS
    '======================================================================
    Public Sub search()
        myFolders_casinos.Clear()
        myFolders_paths.Clear()
        myFolders_casinoNames.Clear()

        checkForFolder("PartyPoker", "\PartyGaming\PartyPoker\HandHistory\")

        checkForFolder("PartyPoker", "\PartyPoker\HandHistory\")

        checkForFolder("EmpirePoker", "\EmpirePokerMaster\EmpirePoker\HandHistory\")
        checkForFolder("EmpirePoker", "\EmpirePoker\HandHistory\")

        checkForFolder("Full Tilt Poker", "\Full Tilt Poker\HandHistory")
        checkForFolder("Full Tilt Poker", "\FullTiltPoker\HandHistory")

        checkForFolder("PokerStars", "\PokerStars\HandHistory")

        checkDuplicates()
    End Sub

    ' Check For Folder
    Private Sub checkForFolder(ByVal roomName As String, ByVal path As String)
        ' Every candidate starts with a backslash, so plain concatenation gives a full path;
        ' folders that don't exist add nothing.
        path = programFilesPath & path
        If Not My.Computer.FileSystem.DirectoryExists(path) Then Return
        ' add it to the collection
        myFolders_casinos.Add(roomName)
        myFolders_paths.Add(path)
    End Sub

    ' Check For Duplicate Casino Names & Number them
    Private Sub checkDuplicates()
        Dim x, y, z As Integer
        x = myFolders_casinos.Count
        ' A room found once keeps its plain name; repeats are all numbered by position. Example:
        ' rooms A, B, A give A(1), B, A(2), since the first A finds no earlier match but one
        ' later, and the second finds one earlier.
        For y = 1 To x Step 1
            Dim roomName As String = myFolders_casinos(y)
            Dim count As Integer = 0
            For z = 1 To (y - 1) Step 1
                If (myFolders_casinos(z) = roomName) Then count = count + 1
            Next
            If (count > 0) Then
                myFolders_casinoNames.Add(roomName & "(" & CStr(count + 1) & ")")
            Else
                count = 0
                For z = (y + 1) To x Step 1
                    If (myFolders_casinos(z) = roomName) Then count = count + 1
                Next
                If (count = 0) Then
                    myFolders_casinoNames.Add(roomName)
                Else
                    myFolders_casinoNames.Add(roomName & "(1)")
                End If
            End If
        Next
    End Sub


End Class
