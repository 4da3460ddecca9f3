Imports System.IO
Imports System.Reflection
Imports System.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches the viewer's private members and makes picture folders for the tests.
''' </summary>
Module Aiuto

    Private Const Privati As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Function Leggi(oggetto As Object, nome As String) As Object
        Return oggetto.GetType().GetField(nome, Privati).GetValue(oggetto)
    End Function

    Function Chiama(oggetto As Object, nome As String, ParamArray argomenti() As Object) As Object
        Return oggetto.GetType().GetMethod(nome, Privati).Invoke(oggetto, argomenti)
    End Function

    Sub Clic(form As Object, gestore As String, bottone As Control)
        Chiama(form, gestore, bottone, EventArgs.Empty)
    End Sub

    ''' <summary>A new folder holding one red PNG a size, named a.png, b.png, ...</summary>
    Function NuovaCartella(ParamArray dimensioni() As Size) As String
        Dim percorso As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(percorso)
        For i As Integer = 0 To dimensioni.Length - 1
            Using bmp As New Bitmap(dimensioni(i).Width, dimensioni(i).Height), g = Graphics.FromImage(bmp)
                g.Clear(Color.Red)
                bmp.Save(Path.Combine(percorso, ChrW(AscW("a"c) + i) & ".png"), Imaging.ImageFormat.Png)
            End Using
        Next
        Return percorso
    End Function

    ''' <summary>The viewer shown and started on a file, as Form1_Load does with the command line.</summary>
    Function Avvia(file As String) As ImageViewer.Form1
        Dim f As New ImageViewer.Form1()
        f.Show()
        Chiama(f, "CreaLista", file)
        Chiama(f, "Attiva")
        Attendi(Function() f.pbSchermo.Image IsNot Nothing AndAlso f.pbSchermo.Image.Size = CType(Leggi(f, "dimensioneOriginale"), Size))
        Return f
    End Function

    ''' <summary>Runs the message loop until the condition holds, five seconds at most.</summary>
    Sub Attendi(condizione As Func(Of Boolean))
        Dim fine As Date = Date.Now.AddSeconds(5)
        While Not condizione() AndAlso Date.Now < fine
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Answers the next modal window that opens over the viewer, as a user would.</summary>
    Sub Rispondi(risposta As Action(Of Form))
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick,
            Sub()
                Dim dialogo As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(aperto) aperto.Modal)
                If dialogo IsNot Nothing Then
                    t.Stop()
                    risposta(dialogo)
                End If
            End Sub
        t.Start()
    End Sub

End Module
