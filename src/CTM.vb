Imports System.Windows.Forms


Public Class CTM

    Public Shared b_TonmeisterAssistent As Boolean = False

    Public Shared Sub GetUserFormPropertys(ByVal oForm As Form)
        Dim i As Integer
        Dim sKey As String = "Takemon"

        If GetSetting(sKey, oForm.Name, "Max", "") = "True" Then
            oForm.WindowState = FormWindowState.Maximized
        Else

            ' 12345 marks "nothing saved", so a saved zero or negative position, as on a monitor
            ' left of or above the main one, is still restored.
            i = Val(GetSetting(sKey, oForm.Name, "Top", "12345"))
            If i <> 12345 Then
                oForm.Top = i
            End If

            i = Val(GetSetting(sKey, oForm.Name, "Left", "12345"))
            If i <> 12345 Then
                oForm.Left = i
            End If

            ' A missing entry gives Val("") = 0, so the size only changes when a positive value
            ' was saved.
            i = Val(GetSetting(sKey, oForm.Name, "Width", ""))
            If i > 0 Then
                oForm.Width = i
            End If

            i = Val(GetSetting(sKey, oForm.Name, "Height", ""))
            If i > 0 Then
                oForm.Height = i
            End If

        End If

    End Sub

    Public Shared Sub SetUserFormPropertys(ByVal oForm As Form)
        Dim sKey As String = "Takemon"


        ' When maximized, only the flag is written, so the normal-size bounds from an earlier save
        ' stay in place.
        If oForm.WindowState = FormWindowState.Maximized Then
            SaveSetting(sKey, oForm.Name, "Max", "True")
        ElseIf oForm.WindowState = FormWindowState.Minimized Then
            ' Minimized, the window has only a placeholder position and size, so the bounds from an
            ' earlier save stay in place.
        Else
            SaveSetting(sKey, oForm.Name, "Max", "False")
            SaveSetting(sKey, oForm.Name, "Top", oForm.Top.ToString)
            SaveSetting(sKey, oForm.Name, "Left", oForm.Left.ToString)
            SaveSetting(sKey, oForm.Name, "Width", oForm.Width.ToString)
            SaveSetting(sKey, oForm.Name, "Height", oForm.Height.ToString)
        End If


    End Sub


    ''' <summary>
    ''' Modus 0 puts the built-in defaults into tTM and saves them, 1 loads the saved values into
    ''' tTM with the defaults as fallback, and 2 only saves the current tTM values.
    ''' </summary>
    Public Shared Sub FernsteuerungSets(ByVal Modus As Short)
        Dim sKey As String = "Takemon"
        Dim sControllerMsg, sTastenMsg As String
        Dim iWarteZeit As Integer


        sControllerMsg = ";;;;;;94 40 7F;94 41 7F;94 43 7F;94 42 7F"
        sTastenMsg = "{F12};p; ;+r;p;;;;;;"
        iWarteZeit = 100

        If Modus = 1 Then
            sControllerMsg = GetSetting(sKey, "Settings", "ControllerString", sControllerMsg)
            sTastenMsg = GetSetting(sKey, "Settings", "TastenString", sTastenMsg)
            iWarteZeit = Val(GetSetting(sKey, "Settings", "WarteZeit", iWarteZeit.ToString))
        End If

        If Modus = 0 Or Modus = 1 Then
            tTM.sControllerMsg = Split(sControllerMsg, ";")
            tTM.sTastenMsg = Split(sTastenMsg, ";")
            tTM.iWarteZeit = iWarteZeit
        End If

        If Modus = 0 Or Modus = 2 Then
            SaveSetting(sKey, "Settings", "ControllerString", ArrayToString(tTM.sControllerMsg))
            SaveSetting(sKey, "Settings", "TastenString", ArrayToString(tTM.sTastenMsg))
            SaveSetting(sKey, "Settings", "WarteZeit", tTM.iWarteZeit.ToString)
        End If

    End Sub

    Public Shared Function CallApp(ByVal sApp As String) As Boolean

        Try

            ' Only text starting with "#" is a target. After the "#", a positive number is taken
            ' as a process ID, otherwise as a window title. "#1234" activates process 1234, and a
            ' failed activation returns False.
            If sApp.StartsWith("#") = False Then Return False

            If sApp.StartsWith("#") Then sApp = Mid(sApp, 2, Len(sApp) - 1)

            If Val(sApp) > 0 Then
                Dim iID As Integer
                iID = Val(sApp)
                AppActivate(iID)
            Else
                AppActivate(sApp)
            End If

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function


    ''' <summary>
    ''' A ";" stands between the elements: {"a","b"} becomes "a;b", which Split reads back as it was.
    ''' </summary>
    Private Shared Function ArrayToString(ByVal sArray() As String) As String
        Dim sRet As String = ""
        Dim i As Short

        For i = 0 To UBound(sArray)
            sRet = sRet & IIf(i > 0, ";", "") & sArray(i)
        Next i

        Return sRet

    End Function

    ''' <summary>
    ''' Returns True only when closing should be cancelled. Unchanged data or any other answer
    ''' returns False.
    ''' </summary>
    Public Shared Function ExitCancel() As Boolean
        ' Wenn der User exit closing beginnen soll,
        ' wird die Variable SysExit=true und Frage nach dem Speichern
        ' gestellt.
        ' Wird abbrechen aktiviert, dann abbruch des Schliessens
        ' und variable SysExit wird auf False zurückgesetzt
        If tSys.DataChanged Then
            Dim Antwort As MsgBoxResult
            Antwort = MsgBox("Sollen die Änderungen gespeichert werden?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Daten wurden geändert")
            If Antwort = MsgBoxResult.Yes Then
                ' Speichern und SysExit: True
                frmTakeMon.DateiSpeichern(tTM.DateiPfad, True, True)
            End If

            If Antwort = MsgBoxResult.Cancel Then
                Return True
            End If


        End If
        Return False
    End Function

    Public Shared Function CheckIfMusikbereich() As Boolean

        ' Sections start at index 1, so an upper bound below 1 means none are loaded.
        If UBound(tAbschnitt) < 1 Then
            MsgBox("Bitte zuerst mindestens einen Musikabschnitt hinzufügen oder öffnen!", MsgBoxStyle.Information, "Kein Material im Speicher")
            Return False
        End If

        ' AktBer 0 means no section is selected, so section 1 becomes the current one.
        If tTM.AktBer = 0 Then
            frmTakeMon.SetAktBereich(1, 0)
        End If

        Return True
    End Function

    Public Shared Function ChangeEndung(ByVal sDatei As String, ByVal sEndung As String) As String
        Dim i As Integer
        Dim sRet As String

        sRet = sDatei
        i = InStrRev(sRet, ".")

        ' Only a dot after the last backslash, and not the name's first character, starts the
        ' extension. "C:\a\take.mid" with ".wav" gives "C:\a\take.wav", and "C:\a.b\take" gives
        ' "C:\a.b\take.wav".
        If i > InStrRev(sRet, "\") + 1 Then
            sRet = Mid(sRet, 1, i - 1)
        End If

        sRet = sRet & sEndung
        Return sRet

    End Function

    Public Shared Function PfadVonDatei(ByVal sDatei As String) As String
        Dim i As Short
        Dim sRet As String

        sRet = ""

        i = InStrRev(sDatei, "\")

        ' Without a backslash the whole text is returned as the path. "C:\a\take.mid" gives
        ' "C:\a".
        If i = 0 Then
            i = Len(sDatei) + 1
        End If

        sRet = Mid(sDatei, 1, i - 1)
        Return sRet

    End Function


    Public Shared Function NameVonDatei(ByVal sDatei As String) As String
        Dim i As Short
        Dim sRet As String

        sRet = ""

        ' Without a backslash i is 0 and the whole text is returned. "C:\a\take.mid" gives
        ' "take.mid".
        i = InStrRev(sDatei, "\")
        sRet = Mid(sDatei, i + 1, Len(sDatei) - i)

        Return sRet

    End Function


    Public Shared Sub PlayDatei(ByVal Position As Int32, Optional ByVal sDatei As String = "")

        If sDatei = "" Then
            sDatei = frmMidi.GetAudioPfad
        End If

        frmPlayer.Show()
        frmPlayer.Focus()
        frmPlayer.SetAudioFilePosition(Position, sDatei)
        frmPlayer.AxPlayer.Ctlcontrols.play()

    End Sub

    '   '*************************************************************************************
    '   'Takes sind geordnet und sollen aber auch variiert werden können
    '   'Deshalb habe ich am Ende diesen Shub eingefügt, der die Take-Variablen auf Vollständigkeit durchsucht
    Public Shared Sub TakesErgaenzen()

        Dim niFirstInVar As Short = 9999
        Dim niLastInVar As Short = -9999
        Dim niTake As Short
        Dim i As Short
        Dim iSize As Short 'Die Größe des Arrays


        'Erster und Letzter in der Variablen finden
        For i = 1 To UBound(tTake)
            niTake = tTake(i).Take
            If niTake >= niLastInVar Then niLastInVar = niTake
            If niTake < niFirstInVar Then niFirstInVar = niTake
        Next i

        ' The range starts at the take in slot 1, which is the lowest only when tTake is sorted.
        niFirstInVar = tTake(1).Take
        niLastInVar = frmTakes.GetLastTake()

        'Das Feld Take-Array besitzt immer alle Aufnahmen
        'Nach Variationen und Zusammenstellungen werden diese Einträge gelöscht
        'In diesem Fall habe ich die eigentlichen Take dupliziert
        'Um die originalen Takeinformationen zu behalten werden jetzt die fehlenden Einträge
        'nachgetragen
        For i = niFirstInVar To niLastInVar

            ' Missing numbers are appended at the end, so the array is unsorted until TakesOrdnen
            ' runs.
            If GetZeigerFromTake(i) = -1 Then
                iSize = UBound(tTake) + 1
                ReDim Preserve tTake(iSize)
                tTake(iSize).Take = i
                ReDim tTake(iSize).AufnahmeStart(2)
            End If

        Next i


    End Sub

    Public Shared Sub TakesOrdnen()
        Dim Tmp As TakeType
        Dim i As Short
        Dim p As Short
        'Größe des Arrays 
        Dim iSize As Short = UBound(tTake)

        'Array auf korrekte Reihenfolge ordnen 
        For i = 1 To iSize
            ' Sorts ascending by Take from index 1 upward. Index 0 is never touched, and equal
            ' take numbers are not swapped.
            For p = i + 1 To iSize
                If tTake(i).Take > tTake(p).Take Then
                    Tmp = tTake(i)
                    tTake(i) = tTake(p)
                    tTake(p) = Tmp
                End If
            Next p
        Next i

    End Sub

    Public Shared Function GetLastTakeZeiger() As Short

        Dim i As Short, iRet As Short

        'Größer als Zugf  Takeanzahl = max zugf Take
        iRet = 0
        For i = 1 To UBound(tTake)
            ' The result is the array index of the last Type 0 entry, not its take number, or 0
            ' when there is none.
            If tTake(i).Type = 0 Then iRet = i

            ' Es kann möglich sein, das Takes vorhanden sind, welche verworfen wurden,
            ' in diesem Fall wurde die letzte Take Nr gesucht, aber nicht die Nummer
            ' des Letzten Eintrages, darum wird die Schleife nicht vorzeitig verlassen.
        Next

        Return iRet

    End Function

End Class
