' Keeps small settings and log files as .dat files in the settings folder, loads a
' semicolon-separated translation table, and fills list boxes with the names of files found in the
' procedure, calibration, language and backup folders. The save, delete, log and read helpers each
' append ".dat" to the given name and build the path from Settings.SettingsFlashPath, so callers
' pass bare names. LoadTranslationData must run before translate can return anything but its
' input, because translate only searches Settings.TranslationData. The loader fills that table
' from the language named in the "setting_language" file. Most methods catch their own errors and
' report them through FormMessage instead of raising them.
Imports System.IO


Friend Class File_io


    ''' <summary>
    ''' Writes FData as the whole content of "&lt;FName&gt;.dat" and creates the folder first if it
    ''' is missing; on failure the user sees a message and the caller is not told.
    ''' </summary>
    Public Shared Sub create_save_file(ByVal FName As String, ByVal FData As String)
        Dim write_file As String

        FName = FName & ".dat"

        Try
            If Directory.Exists(Settings.SettingsFlashPath) = False Then
                Directory.CreateDirectory(Settings.SettingsFlashPath)
            End If
            System.Threading.Thread.Sleep(250)
            
            ' A StreamWriter opened with only a path overwrites the file instead of appending to
            ' it.
            Dim sWrite As New StreamWriter(Settings.SettingsFlashPath & "\" & FName)

            write_file = FData

            sWrite.Write(write_file)
            sWrite.Flush()
            sWrite.Close()
        Catch ex As Exception
            FormMessage.ShowMessage(translate("An issue was encountered whilst saving settings file")+" " & FName & vbCr & vbCr & translate("Click OK to continue"))
        End Try

    End Sub

    ''' <summary>
    ''' Deletes "&lt;FName&gt;.dat" if present, and a missing file is not treated as an error; the
    ''' 250 ms pause after it runs whether or not the delete succeeded.
    ''' </summary>
    Public Shared Sub delete_save_file(ByVal FName As String)
        FName = FName & ".dat"

        Try
            If File.Exists(Settings.SettingsFlashPath & "\" & FName) = True Then
                File.Delete(Settings.SettingsFlashPath & "\" & FName)
            End If
        Catch ex As Exception
            FormMessage.ShowMessage(translate("An issue was encountered whilst deleting settings file")+" " & FName & vbCr & vbCr & translate("Click OK to continue"))
        End Try

        System.Threading.Thread.Sleep(250)
    End Sub

    ''' <summary>
    ''' Appends one timestamped entry to a log file by reading the whole existing file into memory,
    ''' adding the entry and rewriting the file in full.
    ''' </summary>
    Public Shared Sub create_error_file(ByVal FName As String, ByVal FData As String)
        Dim write_file As String = ""

        FName = FName & ".dat"
        Try
            If Directory.Exists(Settings.SettingsFlashPath) = False Then
                Directory.CreateDirectory(Settings.SettingsFlashPath)
            End If
            System.Threading.Thread.Sleep(250)

            If File.Exists(Settings.SettingsFlashPath & "\" & FName) = True Then
                Dim sReader As StreamReader = File.OpenText(Settings.SettingsFlashPath & "\" & FName)
                Dim Line As String = sReader.ReadToEnd()
                write_file = Line
                sReader.Close()
            End If

            Dim sWrite As New StreamWriter(Settings.SettingsFlashPath & "\" & FName)

            ' For FData "Timeout" this adds CRLF, date, " : ", time, " : ", seconds, " - Timeout";
            ' because the CRLF comes first, a new file starts with an empty line.
            write_file = write_file & vbCrLf & Program.GetDate() & " : " & Program.GetTime() & " : " & Program.GetSecond() & " - " & FData

            sWrite.Write(write_file)
            sWrite.Flush()
            sWrite.Close()
        Catch ex As Exception
            FormMessage.ShowMessage(translate("An issue was encountered while saving log file")+" " & FName & vbCr & vbCr & translate("Click OK to continue"))

        End Try
    End Sub
    ''' <summary>
    ''' Returns only the first line of "&lt;FName&gt;.dat". If the file is absent, "meter_model"
    ''' yields "8081", "calibrator_gpib_address" yields "20" and any other name yields an empty
    ''' string; an error also yields an empty string, after a message.
    ''' </summary>
    Public Shared Function read_file(ByVal FName As String) As String

        FName = FName & ".dat"

        Try

            If Directory.Exists(Settings.SettingsFlashPath) = False Then
                Directory.CreateDirectory(Settings.SettingsFlashPath)
            End If

            System.Threading.Thread.Sleep(250)

            If File.Exists(Settings.SettingsFlashPath & "\" & FName) = True Then
                Dim sReader As StreamReader = File.OpenText(Settings.SettingsFlashPath & "\" & FName)
                ' An empty file gives Nothing here, which VB string comparisons treat like an
                ' empty string.
                Dim Line As String = sReader.ReadLine()

                read_file = Line
                sReader.Close()
            Else

                ' These checks compare against the name after ".dat" was appended.
                If FName = "meter_model.dat" Then
                    read_file = "8081"
                Else
                    read_file = ""
                End If

                If FName = "calibrator_gpib_address.dat" Then
                    read_file = "20"
                End If

            End If

        Catch ex As Exception
            read_file = ""
            FormMessage.ShowMessage(translate("An issue was encountered whilst loading settings file")&FName & vbCr & vbCr & translate("Click OK to continue"))
        End Try

    End Function
    Public Shared Sub LoadTranslationData()
        Dim LineCount As Integer = -1

        ' Clearing the table first means a blank or unmatched language leaves translate with no
        ' table, so it returns text unchanged.
        Settings.TranslationData = Nothing

        Settings.selected_language = read_file("setting_language")

        Try

            Dim words As String
            Dim tkns() As String

            If Settings.selected_language <> "" Then
                ' The name is saved lower-cased, so the file is found by its name as it stands on disk.
                For Each f As String In Directory.GetFiles(Settings.LangPath, "*.4000lang")
                    If LCase(Path.GetFileNameWithoutExtension(f)) = LCase(Settings.selected_language) Then Settings.selected_language = Path.GetFileNameWithoutExtension(f)
                Next
                If File.Exists(Settings.LangPath & "\" & Settings.selected_language & ".4000lang") Then

                    Dim sReader As StreamReader = File.OpenText(Settings.LangPath & "\" & Settings.selected_language & ".4000lang")
                    Dim Line As String = sReader.ReadToEnd()
                    ' This first pass only counts carriage-return-separated segments to size the
                    ' table; the file is then reopened and read line by line.
                    tkns = Line.Split(Chr(13))
                    sReader.Close()

                    sReader = File.OpenText(Settings.LangPath & "\" & Settings.selected_language & ".4000lang")
                    ' The array has one row per counted segment plus one, with column 0 holding
                    ' the key and column 1 the translation.
                    ReDim Settings.TranslationData(tkns.Length , 1)

                    While sReader.EndOfStream() = False
                        ' LineCount advances for every line, including lines with no semicolon, so
                        ' the row index equals the line number from 0 and such rows stay Nothing.
                        LineCount+=1
                        words = sReader.ReadLine
                        If InStr(words, ";") > 0 Then
                            ' "Save;Enregistrer" stores key "Save" and value "Enregistrer"; any
                            ' fields after a second semicolon are dropped.
                            tkns = words.Split(";"c)
                            Settings.TranslationData(LineCount, 0) = Trim(tkns(0))
                            Settings.TranslationData(LineCount, 1) = Trim(tkns(1))
                        End If
                    End While
                    sReader.Close()

                End If
            End If

        Catch ex As Exception
            FormMessage.ShowMessage("An error ocurred whilst loading language file '" & Settings.selected_language & "'")
        End Try

    End Sub
    ''' <summary>
    ''' Finds tword case-insensitively in column 0 and returns the trimmed column 1 of the first
    ''' match. No lookup happens when the language is blank, is "english" in any case, or has no
    ''' table. No match, or an empty translation, returns tword unchanged, so untranslated text
    ''' still shows.
    ''' </summary>
    Public Shared Function translate(ByVal tword As String) As String
        Dim count As Integer
        Dim textInfo As System.Globalization.TextInfo = _
System.Globalization.CultureInfo.CurrentCulture.TextInfo
        Dim num_languages As Integer
        
        Try
            translate = ""
            If Settings.selected_language <> "" And LCase(Settings.selected_language) <> "english" And Settings.TranslationData IsNot Nothing Then
                ' UBound gives the last row index of the first dimension.
                num_languages = UBound(Settings.TranslationData)
                If num_languages > 0 Then
                    For count = 0 To num_languages - 1
                        If LCase(Settings.TranslationData(count, 0)) = LCase(tword) Then
                            translate = Trim(Settings.TranslationData(count, 1))
                            Exit For
                        End If
                    Next count
                End If
            End If

            If translate = "" Then
                translate = tword
            End If


        Catch ex As Exception
            FormMessage.ShowMessage("An error ocurred translating text '" & tword & "'")
            translate = tword
        End Try
    End Function

    ''' <summary>
    ''' Clears the list box, then picks the folder from the extension. For ".4000lang" it puts
    ''' "ENGLISH" first, so English is offered even though it has no file.
    ''' </summary>
    Public Shared Sub showFiles(ByVal file_extension As String, ByVal CName As ListBox)
        Dim wlist As String
        Dim wname As String
        Dim file_list() As String = Nothing

        Try
            CName.Items.Clear()
            If file_extension = ".4000proc" Then

                file_list = Directory.GetFiles(Settings.ProcPath, "*" & file_extension)

            ElseIf file_extension = ".4000cal" Then

                file_list = Directory.GetFiles(Settings.DataFlashPath, "*" & file_extension)

            ElseIf file_extension = ".4000lang" Then

                file_list = Directory.GetFiles(Settings.LangPath, "*" & file_extension)

            ElseIf file_extension = Settings.calBackupExtension Then

                file_list = Directory.GetFiles(Settings.calBackupPath, "*" & file_extension)
            End If

            If file_extension = ".4000lang" Then
                CName.Items.Add("ENGLISH")
                CName.SelectedIndex = 0
            End If
            
            ' With any other extension file_list is still Nothing, so this loop raises and the
            ' Catch below matches no branch and shows nothing.
            For Each wlist In file_list

                Dim pfileInfo As FileInfo = New FileInfo(wlist)
                ' Contains matches the extension anywhere in the file name, not only at its end.
                If pfileInfo.Name.Contains(file_extension) Then
                    ' Cuts at the last dot, so "Run.A.4000proc" becomes "Run.A".
                    wname = pfileInfo.Name.Substring(0, pfileInfo.Name. _
                        LastIndexOf("."c))
                    ' Entries are shown without the extension, named as on disk, since callers open
                    ' the file by the entry.
                    CName.Items.Add(wname)

                End If
            Next

            ' On an empty list this raises, and the Catch then shows the listing message for that
            ' extension.
            CName.SelectedIndex = 0

        Catch ex As Exception

            If file_extension = ".4000proc" Then
                FormMessage.ShowAutoCloseMessage(translate("A problem occurred while listing procedure files"), 1, True, False)
            ElseIf file_extension = ".4000cal" Then
                FormMessage.ShowAutoCloseMessage(translate("A problem occurred while listing calibration files"), 1, True, False)
            ElseIf file_extension = ".4000lang" Then
                FormMessage.ShowAutoCloseMessage(translate("A problem occurred while listing languages"), 1, True, False)
            ElseIf file_extension = Settings.calBackupExtension Then
                FormMessage.ShowAutoCloseMessage(translate("A problem occurred while listing calibration backup files"), 1, True, False)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Deletes every file in the backup folder, whatever its extension. Unless factory_backup is
    ''' True, it keeps files whose full path contains "Factory", matched case-sensitively. It
    ''' returns False at the first failure, and files already deleted stay deleted.
    ''' </summary>
    Public Shared Function deleteCalBackupFiles(Optional ByVal factory_backup As Boolean = False) As Boolean

        Dim fileext As String = Settings.calBackupExtension
        Dim backuppath As String = Settings.calBackupPath
        Try

            For Each wfile As String In Directory.GetFiles(backuppath)
                If factory_backup = False Then
                    If Not wfile.Contains("Factory") Then
                        File.Delete(wfile)
                    End If
                Else
                    File.Delete(wfile)
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

End Class
