Imports System.Reflection
Imports System.Threading

' Drives the program's forms as a user would: the program's UI thread, keys typed into the focused
' field, message boxes answered, record files made for a test.
Module Ui

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Lock As New Object

    ' Runs the body on one STA thread at a time, after frmStart01 has started the program there.
    Public Sub OnUi(body As Action(Of frmMenu01))
        SyncLock Lock
            Dim failure As Exception = Nothing
            Dim thread As New Thread(
                Sub()
                    Try
                        Messages.Clear()
                        Forms.frmStart01.Show()
                        Pump()
                        body(Forms.frmMenu01)
                    Catch ex As Exception
                        failure = ex
                    Finally
                        For Each f In Application.OpenForms.Cast(Of Form).ToList()
                            f.Close()
                        Next
                    End Try
                End Sub)
            thread.SetApartmentState(ApartmentState.STA)
            thread.Start()
            If Not thread.Join(120000) Then Throw New TimeoutException("UI thread")
            If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        End SyncLock
    End Sub

    ' The program's default form instances (My.Forms) on this thread.
    Public Function Forms() As Global.WindowsApplication1.My.MyProject.MyForms
        Return Global.WindowsApplication1.My.MyProject.Forms
    End Function

    Public Function Folder() As String
        Return IO.Path.GetDirectoryName(GetType(frmStart01).Assembly.Location) & "/"
    End Function

    Private Sub Pump()
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < 300
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ' Opens a modal screen (a menu button's PerformClick, a key) and runs the steps one by one
    ' from a timer, so that the screen's own message loop runs between them (Mono moves the focus on
    ' Tab only there). A step waits while a message box is open or the step before it still runs in
    ' the same dialog; after the last step, the dialogs still open are closed.
    Public Sub Screen(open As Action, ParamArray steps As Action())
        Dim queue As New Queue(Of Action)(steps)
        Dim running As New Stack(Of Integer)
        Dim failure As Exception = Nothing
        Dim tick As Action = Nothing
        ' A new timer for every tick: Mono fires no timer again while its Tick still runs.
        Dim schedule As Action =
            Sub()
                Dim timer As New Windows.Forms.Timer With {.Interval = 400}
                AddHandler timer.Tick,
                    Sub()
                        timer.Dispose()
                        tick()
                    End Sub
                timer.Start()
            End Sub
        tick =
            Sub()
                Dim forms = Application.OpenForms.Cast(Of Form).ToList()
                Dim depth = forms.Where(Function(x) x.Modal).Count()
                If forms.Any(Function(x) x.GetType().Name = "MessageBoxForm") OrElse (running.Count > 0 AndAlso depth <= running.Peek()) Then
                    schedule()
                ElseIf queue.Count = 0 OrElse failure IsNot Nothing Then
                    For Each f In Enumerable.Reverse(forms).Where(Function(x) x.Modal)
                        f.Close()
                    Next
                Else
                    Dim nextStep = queue.Dequeue()
                    running.Push(depth)
                    schedule()
                    Try
                        nextStep()
                    Catch ex As Exception
                        failure = ex
                    Finally
                        running.Pop()
                    End Try
                End If
            End Sub
        schedule()
        open()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Public Sub Send(keys As String)
        SendKeys.Send(keys)
    End Sub

    ' Presses a function key on the form as its KeyPreview sees it (Mono's SendKeys turns F-keys into
    ' letters).
    Public Sub Press(form As Form, key As System.Windows.Forms.Keys)
        GetType(Form).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {New KeyEventArgs(key)})
    End Sub

    ' Focuses the field, types the text and presses Enter.
    Public Sub Type(box As TextBox, text As String)
        box.Focus()
        box.Text = text
        Send("{ENTER}")
    End Sub

    ' Answers each message box that opens from now on, noting its text in Messages.
    Public Sub Answer(result As DialogResult, Optional log As String = Nothing)
        Dim timer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form).ToList()
                    If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                        Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                        If log IsNot Nothing Then IO.File.AppendAllText(log, Messages.Last() & vbLf)
                        f.DialogResult = result
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    Public Sub Kubun(rec As Integer, name As String)
        Dim udt As New utpKubun With {.strCode = CStr(rec), .strNa = name}
        FileOpen(20, Folder() & "NKubun.dat", OpenMode.Random, , , Len(udt))
        FilePut(20, udt, rec)
        FileClose(20)
    End Sub

    Public Sub Supplier(rec As Integer, code As String, name As String, sime As String, kin1 As Double, Optional tax As Integer = 0, Optional kin2 As Double = 0)
        gudtSTokui.strCode = code
        gudtSTokui.strName = name & "株式会社"
        gudtSTokui.strNa = name
        gudtSTokui.strSime = sime
        gudtSTokui.strSyukin = "10"
        gudtSTokui.dblKin1 = kin1
        gudtSTokui.dblKin2 = kin2
        gudtSTokui.intTax = tax
        FileOpen(20, Folder() & "STokui.dat", OpenMode.Random, , , Len(gudtSTokui))
        FilePut(20, gudtSTokui, rec)
        FileClose(20)
    End Sub

    ' Appends a slip to ShiDen.<ext>; a negative intSyo makes it a payment of dblUtanka.
    Public Sub Slip(ext As String, tokui As Integer, seikyu As Integer, hi As Integer, teki As String, suryo As Single, tanka As Double, Optional syo As Integer = 1, Optional gyo As Short = 1, Optional denRec As Integer = 0)
        Dim udt As New utpShiDen With {.intTokui = tokui, .intSeikyu = seikyu, .intHi1 = hi, .intHi2 = hi, .intHi3 = hi, .intSyo = syo, .strTeki = teki, .sngSuryo = suryo, .dblUtanka = tanka, .srtGyoNo = gyo, .intDenRec = denRec}
        FileOpen(20, Folder() & "ShiDen." & ext, OpenMode.Random, , , Len(udt))
        FilePut(20, udt, CInt(LOF(20) \ Len(udt)) + 1)
        FileClose(20)
    End Sub

    Public Function Slips(ext As String) As List(Of utpShiDen)
        Dim list As New List(Of utpShiDen)
        Dim udt As New utpShiDen
        FileOpen(20, Folder() & "ShiDen." & ext, OpenMode.Random, , , Len(udt))
        For i = 1 To CInt(LOF(20) \ Len(udt))
            FileGet(20, udt, i)
            list.Add(udt)
        Next
        FileClose(20)
        Return list
    End Function

    Public Function ReadSupplier(rec As Integer) As utpSTokui
        Dim udt As New utpSTokui
        FileOpen(20, Folder() & "STokui.dat", OpenMode.Random, , , Len(udt))
        FileGet(20, udt, rec)
        FileClose(20)
        Return udt
    End Function

    ' Clears the data folder's record files and writes Settei.dat (tax 10 %, rounding by hasu).
    Public Sub Fresh(Optional hasu As Short = 0)
        For Each name In IO.Directory.GetFiles(Folder())
            Dim ext = IO.Path.GetExtension(name).ToUpper()
            If {".DAT", ".NEN", ".KEI", ".BAK", ".TMP", ".PRN"}.Contains(ext) OrElse IO.Path.GetFileName(name).StartsWith("ShiDen.0") Then IO.File.Delete(name)
        Next
        Dim settei As New utpSettei With {.srtHasu = hasu, .sngTax = 10, .strSKhi1 = "", .strSKhi2 = ""}
        FileOpen(20, Folder() & "Settei.dat", OpenMode.Random, , , Len(settei))
        FilePut(20, settei, 1)
        FileClose(20)
    End Sub

End Module
