Imports System.Data.SqlClient
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms as the program does, answers the message boxes that its controls
''' show and reads the table that they write. Under Mono a message box is a form of its own in
''' Application.OpenForms.
''' </summary>
Module Ui

    Private ReadOnly Pending As New Concurrent.BlockingCollection(Of Func(Of Form))()
    Private uiThread As Thread
    Private current As Form

    Sub OnUi(action As Action)
        current.Invoke(action)
    End Sub

    ''' <summary>
    ''' Closes the last form and runs a new one on the one UI thread, as the program runs its form,
    ''' so that message boxes have it as their owner; then waits until it is the active form, the one
    ''' that the user works in.
    ''' </summary>
    Function Open(Of F As {Form, New})() As F
        If uiThread Is Nothing Then
            uiThread = New Thread(Sub()
                                      For Each create In Pending.GetConsumingEnumerable()
                                          Application.Run(create())
                                      Next
                                  End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
        Else
            OnUi(AddressOf current.Close)
        End If
        Dim shown As F = Nothing
        Dim started As New ManualResetEventSlim()
        Pending.Add(Function()
                        shown = New F()
                        AddHandler shown.Shown, Sub() started.Set()
                        Return shown
                    End Function)
        started.Wait()
        current = shown
        WaitUntil(Function()
                      OnUi(AddressOf shown.Activate)
                      Return Form.ActiveForm Is shown
                  End Function)
        Return shown
    End Function

    ''' <summary>
    ''' Shows another form and waits until it is the active one, as when the user turns to another
    ''' window.
    ''' </summary>
    Function ShowAnother() As Form
        Dim other As Form = Nothing
        OnUi(Sub()
                 other = New Form()
                 other.Show()
             End Sub)
        WaitUntil(Function() Form.ActiveForm Is other)
        Return other
    End Function

    Function Find(Of C As Control)(parent As Control, name As String) As C
        Return CType(parent.Controls.Find(name, True)(0), C)
    End Function

    ''' <summary>
    ''' Clicks without waiting, since a click may open a modal message box.
    ''' </summary>
    Sub Click(parent As Control, name As String)
        current.BeginInvoke(New Action(AddressOf Find(Of Button)(parent, name).PerformClick))
    End Sub

    ''' <summary>
    ''' Waits for the next message box, answers it and returns its text.
    ''' </summary>
    Function Answer(Optional result As DialogResult = DialogResult.OK) As String
        Dim box As Form = Nothing
        WaitUntil(Function()
                      box = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                      Return box IsNot Nothing
                  End Function)
        Dim text = box.GetType().GetProperty("UIAMessage", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
        box.Invoke(Sub() box.DialogResult = result)
        WaitUntil(Function() Not Application.OpenForms.OfType(Of Form)().Contains(box))
        Return CStr(text)
    End Function

    ''' <summary>
    ''' The error, or Nothing, with which the control's background worker ends its next run.
    ''' </summary>
    Function NextRun(control As Control, worker As String) As Task(Of Exception)
        Dim bw = CType(control.GetType().GetProperty(worker, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(control), ComponentModel.BackgroundWorker)
        Dim completion As New TaskCompletionSource(Of Exception)()
        AddHandler bw.RunWorkerCompleted, Sub(sender, e) completion.TrySetResult(e.Error)
        Return completion.Task
    End Function

    Function Ended(run As Task(Of Exception)) As Exception
        Assert.True(run.Wait(30000), "the background worker did not end")
        Return run.Result
    End Function

    Sub WaitUntil(condition As Func(Of Boolean))
        Dim deadline = DateTime.Now.AddSeconds(30)
        Do
            Try
                If condition() Then Return
            Catch ex As InvalidOperationException
                ' Application.OpenForms changed while it was read.
            End Try
            Thread.Sleep(50)
        Loop While DateTime.Now < deadline
        Throw New TimeoutException()
    End Sub

    ''' <summary>
    ''' The Email of each Contacto row with this NombreCompleto.
    ''' </summary>
    Function Emails(connectionString As String, nombre As String) As List(Of String)
        Dim found As New List(Of String)
        Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("SELECT Email FROM Contacto WHERE NombreCompleto = @n", cn)
            cmd.Parameters.AddWithValue("@n", nombre)
            cn.Open()
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    found.Add(reader.GetString(0))
                End While
            End Using
        End Using
        Return found
    End Function

End Module
