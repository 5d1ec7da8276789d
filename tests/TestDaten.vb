' Die Tests teilen sich die Daten des Moduls und die Fenster des Programms: nacheinander ausführen.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A session as the tests need it: "Intro" (Start 1, four 4/4 bars of 1000 ms) and a section
''' without a name (Start 10, three 3/4 bars of 2000 ms).
''' </summary>
Module TestDaten

    Sub Struktur()
        ReDim tAbschnitt(2)
        Abschnitt(1, "Intro", 1, 4, "4/4", 1000)
        Abschnitt(2, "", 10, 3, "3/4", 2000)
        ReDim tTake(0)
        ReDim tTake(0).AufnahmeStart(2)
        tTM.AktBer = 1 : tTM.AktTakt = 0 : tTM.AktTake = 0 : tTM.StartBer = 1 : tTM.StartTakt = 0
        tTM.RecState = 0
        tTM.DateiPfad = ""
    End Sub

    Private Sub Abschnitt(ByVal iBer As Integer, ByVal sName As String, ByVal iStart As Short, ByVal iAnz As Integer, ByVal sTaktArt As String, ByVal iDauer As Integer)
        With tAbschnitt(iBer)
            .Name = sName
            .Start = iStart
            ReDim .Takt(iAnz - 1)
            For j As Integer = 0 To iAnz - 1
                .Takt(j).TaktArt = sTaktArt
                ReDim .Takt(j).Dauer(1)
                .Takt(j).Dauer(1) = iDauer
            Next
        End With
    End Sub

    Function Take(ByVal iTake As Short, ByVal iType As Short, ByVal iTaktStart As Short, ByVal iTaktAnz As Short, Optional ByVal iBewertung As Short = 0) As TakeType
        Take.Take = iTake
        Take.Type = iType
        Take.TaktStart = iTaktStart
        Take.TaktAnz = iTaktAnz
        Take.Bewertung = iBewertung
        ReDim Take.AufnahmeStart(2)
    End Function

    ''' <summary>
    ''' Raises an event of a control as a user's input would, e.g. "OnKeyDown" with Ctrl+Y.
    ''' </summary>
    Sub Ereignis(ByVal c As Control, ByVal sMethode As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(sMethode, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Closes each message box that the program shows, until the returned timer is stopped.
    ''' </summary>
    Function MeldungenSchliessen() As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim f(Application.OpenForms.Count - 1) As Form
                               CType(Application.OpenForms, System.Collections.ICollection).CopyTo(f, 0)
                               For Each frm As Form In f
                                   If frm.GetType.Name = "MessageBoxForm" Then frm.Close()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

End Module
