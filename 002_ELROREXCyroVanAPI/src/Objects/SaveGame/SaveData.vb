' Builds a list of save entries for two games by scanning each profile folder's "save" subfolders.
' For each save, the constructor passes profile.sii and info.sii through
' SGFunctions.UncryptSIIFile and then reads them as text lines to fill in the profile label, the
' save name and the save time. The shared getSaveData walks the ATS profiles first and then the
' ETS2 profiles, and it skips folders whose path contains "autosave_". Any save or profile that
' throws is logged and left out of the result.
Imports System.IO
Imports NLog

Namespace Objects.SaveGame
    Public Structure SaveData
        Property Name As String
        Property SaveName As String
        Property Path As String
        Property ProfilePath As String

        Property Savetime As Date

        Property ProfileName As String

        Property isMP As Boolean

        Property GameName As String

        Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()


        ''' <summary>
        ''' path is the profile folder and savename is a folder name under its "save" subfolder. Any
        ''' failure is logged and rethrown wrapped, which lets getSaveData drop just that save.
        ''' </summary>
        Public Sub New(path As String, gameName As String, savename As String, mpsaves As List(Of String))
            Try
                If SGFunctions.UncryptSIIFile(IO.Path.Combine(path, "profile.sii"), False) = False Then
                    Throw New Exception("Error during uncrypting SII-File")
                End If
                ' Points at the save's game.sii, e.g. abc\save\1\game.sii under the profile; that
                ' file is not opened here.
                Me.Path = IO.Path.Combine(path, "save", savename, "game.sii")
                ProfilePath = path
                Me.GameName = gameName
                Me.SaveName = savename

                Dim creationTime As Date = File.GetCreationTime(path)

                Dim lines = System.IO.File.ReadAllLines(IO.Path.Combine(path, "profile.sii"))
                For Each line As String In lines
                    If (line.Trim().StartsWith("profile_name")) Then
                        ' Splitting with a count of 2 keeps later colons in the value. A line
                        ' profile_name: "Bob" in folder abc with gameName ATS gives "ATS: Bob
                        ' (abc)". The last matching line wins, and with no match ProfileName stays
                        ' Nothing.
                        ProfileName = gameName & ": " & line.Split({":"c}, 2)(1).Replace("""", "").Trim() & " (" & path.Split(IO.Path.DirectorySeparatorChar).Last() & ")"
                    End If
                Next

                SGFunctions.UncryptSIIFile(IO.Path.Combine(path, "save", savename, "info.sii"), False)
                Dim infoLines = System.IO.File.ReadAllLines(IO.Path.Combine(path, "save", savename, "info.sii"))
                For Each line As String In infoLines

                    ' Lines are trimmed before matching, so indentation does not matter.
                    If line.Trim().StartsWith("name:") Then
                        Me.Name = line.Trim().Split({":"c}, 2)(1).Replace("""", "").Trim()
                    ElseIf (line.Trim().StartsWith("file_time:")) Then
                        ' Only the text between the first and second colon is parsed, as Int32
                        ' through CInt. A non-numeric value throws and ends up in the Catch.
                        Savetime = SGFunctions.GetDateFromTimestamp(CInt(line.Split(":"c)(1).Trim())).ToLocalTime()
                    End If
                Next

                ' The match is on the whole profile path, so every save of a listed profile gets
                ' isMP set.
                If mpsaves.Contains(path) Then
                    isMP = True
                Else
                    isMP = False
                End If

                ' In VB a Nothing string equals "", so a missing or empty name line falls back to
                ' the folder name.
                If Me.Name = "" Then
                    Me.Name = savename
                End If
            Catch ex As Exception
                Log.Error(ex)
                Throw New Exception("Error during uncrypting SII-File", ex)
            End Try

        End Sub


        ''' <summary>
        ''' A root without a "profiles" folder is skipped, so the list can be empty; ATS entries
        ''' come before ETS2 ones.
        ''' </summary>
        Public Shared Function getSaveData(ETSPath As String, ATSPath As String, mpSaves As List(Of String)) As List(Of SaveData)
            'get Saves of default Game Profiles
            Dim saves = New List(Of SaveData)
            If IO.Directory.Exists(IO.Path.Combine(ATSPath, "profiles")) Then
                Log.Info("ATSPath available")
                For Each profile In IO.Directory.GetDirectories(IO.Path.Combine(ATSPath, "profiles"))
                    Log.Info("Start Profile in path {path}", profile)
                    Try
                        ' GetDirectories throws when "save" is missing, and the outer Catch then
                        ' moves on to the next profile.
                        For Each save In IO.Directory.GetDirectories(IO.Path.Combine(profile, "save"))
                            Try
                                ' Contains tests the full path, not only the last folder name.
                                If Not (save.Contains("autosave_")) Then
                                    Log.Info("Adding Save {save}", save)
                                    saves.Add(New SaveData(profile, "ATS", save.Split(IO.Path.DirectorySeparatorChar).Last(), mpSaves))
                                Else
                                    Log.Info("Ignoring Save {save}", save)
                                End If
                            Catch ex As Exception
                                Log.Error(ex)
                                'this is fine
                            End Try
                        Next
                    Catch ex As Exception
                        Log.Error(ex, "Profile {path}", profile)
                        'if a mod installs a profile without saves directory. we dont want that.
                    End Try
                Next

            End If
            ' Same walk as the ATS block, tagging entries "ETS2".
            If IO.Directory.Exists(IO.Path.Combine(ETSPath, "profiles")) Then
                Log.Info("ETSPath available")
                For Each profile In IO.Directory.GetDirectories(IO.Path.Combine(ETSPath, "profiles"))
                    Log.Info("Start Profile in path {path}", profile)
                    Try
                        For Each save In IO.Directory.GetDirectories(IO.Path.Combine(profile, "save"))
                            Try
                                If Not (save.Contains("autosave_")) Then
                                    Log.Info("Adding Save {save}", save)
                                    saves.Add(New SaveData(profile, "ETS2", save.Split(IO.Path.DirectorySeparatorChar).Last(), mpSaves))
                                Else
                                    Log.Info("Ignoring Save {save}", save)
                                End If
                            Catch ex As Exception
                                Log.Error(ex)
                                'this is fine
                            End Try
                        Next
                    Catch ex As Exception
                        Log.Error(ex, "Profile {path}", profile)
                        'if a mod installs a profile without saves directory. we dont want that.
                    End Try
                Next


            End If
            Return saves
        End Function
    End Structure
End Namespace
