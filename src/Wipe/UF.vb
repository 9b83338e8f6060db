Namespace Wipe
''' <summary>
''' The program's shared helpers: its folders, the settings (one Section.ini a section, key=value
''' lines), the English texts, small file and time helpers, the web links and the PRO licence flag.
''' </summary>
Public Module UF

    ''' <summary>The PRO licence. Nothing in this program activates it.</summary>
    Public ReadOnly UActivated As Boolean = False

    Public ReadOnly Property Path_ProgramFiles_AppOnly As String
        Get
            Return IO.Path.GetDirectoryName(GetType(UF).Assembly.Location)
        End Get
    End Property

    Public ReadOnly Property Path_AppData As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & perAppOnly.SoftwareTitle
        End Get
    End Property

    Public ReadOnly Property Path_AppDataTemp As String
        Get
            Return IO.Path.GetTempPath().TrimEnd("\"c, "/"c) & "\" & perAppOnly.SoftwareTitle
        End Get
    End Property

    Private Function prefsFile(section As String) As String
        Return Path_AppData & "\Settings\" & section & ".ini"
    End Function

    ''' <summary>Stores key=value in the section's file; an empty value removes the key.</summary>
    Public Sub prefsSave(section As String, key As String, Optional value As String = "")
        Dim lines As New List(Of String)
        If CheckFile(prefsFile(section)) Then lines.AddRange(IO.File.ReadAllLines(prefsFile(section)))
        lines.RemoveAll(Function(l) l.StartsWith(key & "="))
        If value.Length > 0 Then lines.Add(key & "=" & value)
        IO.Directory.CreateDirectory(Path_AppData & "\Settings")
        IO.File.WriteAllLines(prefsFile(section), lines)
    End Sub

    Public Function prefsGet_String(section As String, key As String, defaultValue As String) As String
        If Not CheckFile(prefsFile(section)) Then Return defaultValue
        For Each line In IO.File.ReadAllLines(prefsFile(section))
            If line.StartsWith(key & "=") AndAlso line.Length > key.Length + 1 Then Return line.Substring(key.Length + 1)
        Next
        Return defaultValue
    End Function

    Public Function prefsGet_Long(section As String, key As String, defaultValue As Long) As Long
        Dim result As Long
        If Long.TryParse(prefsGet_String(section, key, ""), result) Then Return result
        Return defaultValue
    End Function

    Public Function prefsGet_Integer(section As String, key As String, defaultValue As Integer) As Integer
        Dim result As Integer
        If Integer.TryParse(prefsGet_String(section, key, ""), result) Then Return result
        Return defaultValue
    End Function

    ''' <summary>The English text of a message id, from Languages\English.txt ("id=text" lines).</summary>
    Public Function getTranslationApp(id As String) As String
        Dim languageFile As String = Path_ProgramFiles_AppOnly & "\Languages\English.txt"
        If CheckFile(languageFile) Then
            For Each line In IO.File.ReadAllLines(languageFile)
                If line.StartsWith(id & "=") Then Return line.Substring(id.Length + 1)
            Next
        End If
        Return "(text " & id & ")"
    End Function

    Public Function CheckFile(path2 As String) As Boolean
        Return IO.File.Exists(path2)
    End Function

    Public Function CheckFolder(path2 As String) As Boolean
        Return IO.Directory.Exists(path2)
    End Function

    Public Sub KillFileIfExists(path2 As String)
        If CheckFile(path2) Then IO.File.Delete(path2)
    End Sub

    Public Function GetUnixTimeNOW() As Long
        Return DateTimeOffset.UtcNow.ToUnixTimeSeconds()
    End Function

    Public Function GetMD5string(text As String) As String
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text))).Replace("-", "").ToLower
        End Using
    End Function

    Public Function IsRunningAsAdministrator() As Boolean
        Return New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent()).IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
    End Function

    Public Function GetProgramFileVersion(path2 As String) As String
        Return FileVersionInfo.GetVersionInfo(path2).FileVersion
    End Function

    ''' <summary>The program's help pages: the base address is the Settings value WebAddress.</summary>
    Public Function getURL_forJump2WebViaBrowser(page As String) As String
        Return prefsGet_String("Settings", "WebAddress", "http://localhost/help/") & page
    End Function

    ''' <summary>Opens the address in the web browser; on Unix it goes to xdg-open.</summary>
    Public Sub openURL(url As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", """" & url & """") Else Process.Start(url)
    End Sub

    ''' <summary>Reads an image into memory, so the file stays free to be replaced or deleted.</summary>
    Public Function GetImageFromFile_WithoutLocking(path2 As String) As Image
        Using stream As New IO.MemoryStream(IO.File.ReadAllBytes(path2))
            Return New Bitmap(Image.FromStream(stream))
        End Using
    End Function

    Public Function reSizeImage(img As Image, width As Integer, height As Integer) As Image
        Return New Bitmap(img, width, height)
    End Function

    ''' <summary>Decrypts a file of the program with WIPE_Cryptoz: "" on success, else the error text.</summary>
    Public Function FileDecryptionX(password As String, inputFile As String, outputFile As String, progress As Object) As String
        Return WIPE_Cryptoz(password, inputFile, outputFile, -1)
    End Function

End Module

''' <summary>The program's own name and data folder.</summary>
Public NotInheritable Class perAppOnly
    Public Const SoftwareTitle As String = "Wipe"
    Public Shared ReadOnly Property Path_AppData As String
        Get
            Return UF.Path_AppData
        End Get
    End Property
End Class
End Namespace
