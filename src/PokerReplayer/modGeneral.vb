' Holds program-wide helpers and globals: site and game-type enums, application paths and version
' strings set when the module initialises, and file-name helpers. It also holds the licence check
' against a stored SHA-256 fingerprint, launchers for the browser and mail client, and image
' loading into 32-bit premultiplied ARGB bitmaps.
Imports System
Imports System.Threading

Module modGeneral

    Public Enum casinos
        unknown = 0
        partypoker = 1
        interpoker = 2
        b2b = 3
        svenskaspel1 = 4
        pokerstars = 5
        prima = 6
        fulltilt = 7
    End Enum

    Public Enum gameTypes
        TexasHoldem = 0
        Omaha = 1
        OmahaHiLow = 2
        SevenStud = 3
        unknown = 99
    End Enum

    Public desktopPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
    ''' <summary>
    ''' appPath ends with the path separator, so folder names are added to it directly.
    ''' </summary>
    Public appPath As String = System.Windows.Forms.Application.StartupPath & IO.Path.DirectorySeparatorChar
    Public isRegistered As Boolean = False
    ' SHA-256 fingerprint of the activation code that the registration site issues; the program
    ' holds no code and nothing from which one can be made.
    Private Const ACTIVATION_CODE_SHA256 As String = "8B26D72CC4999751737A8B9ED33E561150930AA6335A4D6D09B14B91B7F05BE0"

    ''' <summary>
    ''' The version parts come from the assembly info. For example, version 2.1.5 gives versionShort
    ''' "2.1" and versionLong "2.1.5".
    ''' </summary>
    Private versionMajor As Integer = My.Application.Info.Version.Major
    Private versionMinor As Integer = My.Application.Info.Version.Minor
    Private versionBuild As Integer = My.Application.Info.Version.Build
    Public versionShort As String = versionMajor & "." & versionMinor
    Public versionLong As String = versionShort & "." & versionBuild

    ''' <summary>
    ''' appPath already ends with a separator, so "images" is joined to it directly and the folder
    ''' path gets a trailing separator as well.
    ''' </summary>
    Public imageFolderPath As String = appPath & "images" & IO.Path.DirectorySeparatorChar
    Public formTitle As String = "Poker Replayer " & versionShort

    Public Sub waitTime(ByVal tm As Integer)
        Thread.Sleep(tm)
    End Sub

    Public Function getFileNameWithoutPath(ByVal filename As String) As String
        ' Both kinds of slash are treated as separators. For example, "a/b\c.txt" gives "c.txt",
        ' and a name with no separator is returned unchanged.
        Dim newfile As String = Replace(filename, "/", "\")
        Dim n As Integer = InStrRev(newfile, "\")
        If n = 0 Then Return filename
        Return Mid(newfile, n + 1)
    End Function

    Public Function getFileNameWithoutPathAndType(ByVal filename As String) As String
        ' The path is removed first, so a dot in a folder name cannot cut the name. For example,
        ' "d.x\hand.log.txt" gives "hand.log", and a name with no dot comes back whole.
        Dim newfile As String = getFileNameWithoutPath(filename)
        Dim n As Integer = InStrRev(newfile, ".")
        If n = 0 Then Return newfile
        Return Left(newfile, n - 1)
    End Function

    ' The licence check: True only for the code issued by the registration site.
    Public Function confirmKey(ByVal regkey As String) As Boolean
        ' The key is uppercased and trimmed before hashing, so letter case and surrounding spaces
        ' do not affect the result.
        Dim code As Byte() = System.Text.Encoding.UTF8.GetBytes(Trim(UCase(regkey)))
        Dim fingerprint As Byte() = System.Security.Cryptography.SHA256.Create().ComputeHash(code)
        ' BitConverter gives uppercase hex pairs joined by hyphens. Removing the hyphens makes the
        ' format match the stored constant.
        Return Replace(BitConverter.ToString(fingerprint), "-", "") = ACTIVATION_CODE_SHA256
    End Function

    Public Sub checkIfRegistered()
        ' isRegistered is only updated when this runs, so it stays False until it is called.
        isRegistered = confirmKey(My.Settings.registrationKey)
    End Sub

    Public Sub openHomePage(ByVal url As String)
        Process.Start("IExplore.exe", url)
    End Sub

    Public Function openEmail(ByVal EmailAddress As String, _
              Optional ByVal Subject As String = "", _
              Optional ByVal Body As String = "") As Boolean

        Dim returnStatus As Boolean = True
        Dim mailTo As String = EmailAddress

        ' The prefix check ignores case. The body is joined with "&" when a subject is present,
        ' and with "?" otherwise.
        If LCase(Microsoft.VisualBasic.Left(EmailAddress, 7)) <> "mailto:" Then
            mailTo = "mailto:" & EmailAddress
        End If

        If Subject <> "" Then
            mailTo = mailTo & "?subject=" & Subject
        End If

        If Body <> "" Then
            mailTo = mailTo & IIf(Subject = "", "?", "&") & "body=" & Body
        End If

        Try
            Process.Start(mailTo)
        Catch
            ' Any exception from starting the mail client is turned into a False result.
            returnStatus = False
        End Try

        Return returnStatus

    End Function

#Region "Loading images to any system"

    'Image loaded to the right format that can be used with "clone"

    Public Function loadImageTo32Bpp(ByVal path As String) As System.Drawing.Bitmap
        ' FromFile keeps the file open while the bitmap exists. Drawing it into a new bitmap at
        ' its own pixel size and then disposing the source releases the file. The caller owns the
        ' returned bitmap.
        Dim bmp As System.Drawing.Bitmap = System.Drawing.Bitmap.FromFile(path)

        Dim bmpTo32bpp As New System.Drawing.Bitmap(bmp.Width, bmp.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Dim gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmpTo32bpp)
        Dim srcRect As New System.Drawing.Rectangle(0, 0, bmp.Width, bmp.Height)

        gr.DrawImage(bmp, srcRect, srcRect, System.Drawing.GraphicsUnit.Pixel) 'don't scale
        gr.Dispose()
        bmp.Dispose()

        Return bmpTo32bpp

    End Function

#End Region

End Module
