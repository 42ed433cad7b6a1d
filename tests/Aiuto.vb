Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The stand-in program of stubs/, started on a free port in a folder of its own, with the program's settings
''' pointed at it and the saved licence details cleared; it keeps the lines it prints.
''' </summary>
Public Class Sostituto
    Implements IDisposable
    ''' <summary>
    ''' A new temporary folder for each instance. It is the stub's working directory, so its
    ''' aggiornamenti/ and inviate/ folders resolve here.
    ''' </summary>
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Public ReadOnly Indirizzo As String
    Public ReadOnly Righe As New List(Of String)
    Private ReadOnly processo As Process

    Public Sub New(ParamArray account As String())
        Directory.CreateDirectory(Path.Combine(Cartella, "aggiornamenti"))
        ' Port 0 lets the system choose a free port, which is released straight away so the stub
        ' can bind it.
        Dim libera As New TcpListener(IPAddress.Loopback, 0)
        libera.Start()
        Dim porta As Integer = CType(libera.LocalEndpoint, IPEndPoint).Port
        libera.Stop()
        Indirizzo = "http://localhost:" & porta & "/"
        ' The arguments are the quoted Stubs.exe path, the port, and then the account words joined
        ' by spaces. With no account the stub has no user, and it answers every login with 401.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Stubs.exe") & """ " & porta & " " & String.Join(" ", account))
        info.WorkingDirectory = Cartella
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        ' The stub prints its first line only after its listener has started, so the first output
        ' line is taken as "ready". The wait gives up after 10 s and goes on anyway.
        Dim pronto As New Threading.ManualResetEvent(False)
        processo = New Process With {.StartInfo = info}
        AddHandler processo.OutputDataReceived, Sub(s, e)
                                                    ' Output arrives on another thread while Richieste
                                                    ' reads the list, so both sides lock it.
                                                    SyncLock Righe
                                                        Righe.Add(e.Data)
                                                    End SyncLock
                                                    pronto.Set()
                                                End Sub
        processo.Start()
        processo.BeginOutputReadLine()
        pronto.WaitOne(10000)
        ' Every test starts with cleared licence details and an empty save_data, and with all
        ' three service addresses aimed at this stub.
        With FatturInvia.My.Settings
            .codice_licenza = ""
            .ragione_sociale = ""
            .email = ""
            .save_data = ""
            .url_web_service_activation = Indirizzo & "attivazione"
            .url_update_manifest = Indirizzo & "aggiornamenti/update.ver"
            .url_aruba = Indirizzo & "portale/"
        End With
    End Sub

    Public Function Richieste(parte As String) As Integer
        ' The stub prints its log line only after closing each response, so this pause gives that
        ' line time to arrive.
        Threading.Thread.Sleep(300)
        SyncLock Righe
            ' Null entries are skipped because the end of the output stream comes through as null
            ' data. For example, "GET /aggiornamenti/update.ver 200" counts one fetched manifest.
            Return Righe.Where(Function(r) r IsNot Nothing AndAlso r.Contains(parte)).Count()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        processo.Kill()
    End Sub
End Class

''' <summary>
''' Closes, from a Windows Forms timer, every form that the test did not keep open (message boxes too), and
''' keeps their types and titles.
''' </summary>
Public Class Chiusore
    Implements IDisposable
    Public ReadOnly Chiuse As New List(Of String)
    ''' <summary>
    ''' This is a Windows Forms timer, so Tick runs on the UI thread whenever a message loop is
    ''' pumping, including during a modal message box.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 200}
    Private ReadOnly tenute As Form()

    Public Sub New(ParamArray tenute As Form())
        Me.tenute = tenute
        AddHandler timer.Tick, AddressOf Chiudi
        timer.Start()
    End Sub

    Private Sub Chiudi(sender As Object, e As EventArgs)
        ' The forms are copied first because Close removes them from OpenForms while the loop
        ' runs.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not tenute.Contains(f) Then
                Chiuse.Add(f.GetType().Name & ": " & f.Text)
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
