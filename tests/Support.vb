' Test support: one UI thread for every test, the station set up by the host stand-in, a driver that
' answers the dialogs a job opens (by form name, in order), and parameterized test data.
Imports System.Collections.Concurrent
Imports System.Data.SqlClient
Imports System.Threading
Imports Syvoza.slConnect.defs

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private uiThread As Thread
    Private ReadOnly answers As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private lastAnswer As Date
    Private stuck As Boolean

    ''' <summary>Starts the UI thread once, with the station set up as the host does.</summary>
    Public Sub Start()
        If uiThread IsNot Nothing Then Return
        Dim ready As New ManualResetEventSlim
        uiThread = New Thread(Sub()
                                  Reset()
                                  Dim t As New System.Windows.Forms.Timer With {.Interval = 50}
                                  AddHandler t.Tick, AddressOf Tick
                                  t.Start()
                                  ready.Set()
                                  Do
                                      work.Take()()
                                  Loop
                              End Sub) With {.IsBackground = True}
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        ready.Wait()
    End Sub

    ''' <summary>The station as the host sets it at start, with no store lock left by a till form.</summary>
    Private Sub Reset()
        Host.HostMain.Init({})
        ' A test run of its own may point at another database stand-in.
        Dim port As String = Environment.GetEnvironmentVariable("SQLSERVER_PORT")
        If port IsNot Nothing Then gTxMgr.ConnectionString = gTxMgr.ConnectionString.Replace(",14330", "," & port)
        Syvoza.slCommun.defs.gMagSelector.MonoSelection = -1
    End Sub

    ''' <summary>Runs job on the UI thread; every queued answer must be used.</summary>
    Public Sub Run(job As Action)
        Start()
        Dim err As Exception = Nothing
        Dim done As New ManualResetEventSlim
        lastAnswer = Now : stuck = False
        work.Add(Sub()
                     Try
                         job()
                     Catch ex As Exception
                         err = ex
                     Finally
                         Reset()
                         done.Set()
                     End Try
                 End Sub)
        done.Wait()
        Dim left As Integer = answers.Count
        answers.Clear()
        If err IsNot Nothing Then Throw New Exception("The job failed", err)
        Assert.False(stuck, "a dialog was left unanswered")
        Assert.Equal(0, left)
    End Sub

    ''' <summary>Runs the module entry of that action and owner class, as the host's button does.</summary>
    Public Sub Press(action As String, owner As String)
        Host.ModuleLoader.Invoke(Host.ModuleLoader.LoadEntries().First(Function(e) e.Dest.Action = action AndAlso e.Owner.Name = owner))
    End Sub

    ''' <summary>When the form of that name is shown (after the earlier answers), act on it.</summary>
    Public Sub Answer(formName As String, act As Action(Of Form))
        answers.Enqueue(New KeyValuePair(Of String, Action(Of Form))(formName, act))
    End Sub

    ''' <summary>Answers by clicking the named button.</summary>
    Public Sub Answer(formName As String, button As String)
        Answer(formName, Sub(f) Click(f, button))
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        If answers.Count > 0 Then
            For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                If f.Visible AndAlso f.Name = answers.Peek().Key Then
                    lastAnswer = Now
                    ' Acts once this tick is over, so that a dialog it opens gets its answer too.
                    Dim act As Action(Of Form) = answers.Dequeue().Value
                    f.BeginInvoke(New Action(Sub() act(f)))
                    Return
                End If
            Next
        End If
        ' A dialog nobody answers is closed after a while, so a broken job cannot hang the run.
        If Now - lastAnswer > TimeSpan.FromSeconds(20) AndAlso Application.OpenForms.Count > 0 Then
            stuck = True
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                f.Close()
            Next
        End If
    End Sub

    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).First(), T)
    End Function

    Public Sub Click(f As Form, button As String)
        Find(Of Button)(f, button).PerformClick()
    End Sub

    ''' <summary>Types text into the named box and clicks OK.</summary>
    Public Sub Enter(f As Form, box As String, text As String)
        Find(Of TextBox)(f, box).Text = text
        Click(f, "btnOK")
    End Sub
End Module

Public Module Db
    ''' <summary>A statement with its values as parameters @p0, @p1, ...</summary>
    Private Function Command(sql As String, values As Object()) As SqlCommand
        Ui.Start()
        Dim cmd As New SqlCommand(sql, gTxMgr.cx)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    Public Function Exec(sql As String, ParamArray values As Object()) As Integer
        Using cmd = Command(sql, values)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(sql As String, ParamArray values As Object()) As Object
        Using cmd = Command(sql, values)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Inserts one row per array of values, in the order of columns ("a, b, c").</summary>
    Public Sub Insert(table As String, columns As String, ParamArray rows As Object()())
        Dim names As String = String.Join(", ", Enumerable.Range(0, columns.Split(","c).Length).Select(Function(i) "@p" & i))
        For Each r In rows
            Exec("INSERT INTO " & table & " (" & columns & ") VALUES (" & names & ")", r)
        Next
    End Sub

    Public Sub Clear(ParamArray tables As String())
        For Each t In tables
            Exec("DELETE FROM " & t)
        Next
    End Sub
End Module
