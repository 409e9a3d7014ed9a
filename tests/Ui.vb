
''' <summary>
''' Drives the program's own forms on one UI thread, as the program runs them. A timer answers
''' each message box (Yes unless an answer is queued) and keeps its text, and hands a form shown
''' as a dialog to the test that waits for it.
''' </summary>
Public Module Ui

    Public Const Baglanti As String = "Data Source=.;Initial Catalog=ARAS;User ID=sa;Password="
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Private ReadOnly Handlers As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private UiThread As Threading.Thread
    Private Marshal As Control
    Public LoginShownWithMenuHidden As Boolean

    Private Sub Start()
        If UiThread IsNot Nothing Then Return
        Dim ready As New Threading.ManualResetEvent(False)
        UiThread = New Threading.Thread(
            Sub()
                Marshal = New Control()
                Marshal.CreateControl()
                Dim handle As IntPtr = Marshal.Handle
                Dim timer As New Timer With {.Interval = 50}
                AddHandler timer.Tick, AddressOf Tick
                timer.Start()
                ready.Set()
                Application.Run()
            End Sub)
        UiThread.IsBackground = True
        UiThread.SetApartmentState(Threading.ApartmentState.STA)
        UiThread.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>Runs the action on the UI thread and rethrows what it throws.</summary>
    Public Sub Run(ByVal action As Action)
        Start()
        Dim failure As Exception = Nothing
        Marshal.Invoke(New MethodInvoker(
            Sub()
                Try
                    action()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>The next time a form of this type is shown, the action gets it.</summary>
    Public Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        Handlers.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) action(CType(f, T))))
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible Then Continue For
            If f.GetType.Name = "MessageBoxForm" Then
                If f.DialogResult <> DialogResult.None Then Continue For
                Messages.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Yes)
                Return
            End If
            Dim handler = Handlers.FirstOrDefault(Function(h) h.Key Is f.GetType)
            If handler.Key IsNot Nothing Then
                Handlers.Remove(handler)
                f.BeginInvoke(New MethodInvoker(Sub() handler.Value.Invoke(f)))
                Return
            End If
        Next
    End Sub

    ''' <summary>The message boxes shown while the action ran.</summary>
    Public Function MessagesOf(ByVal action As Action) As List(Of String)
        Dim first As Integer = Messages.Count
        Run(action)
        Return Messages.Skip(first).ToList()
    End Function

    ''' <summary>Starts the program's main window once and logs in as ARAS, the way a user does.</summary>
    Public Sub LoggedIn()
        If KULLANICI IsNot Nothing Then Return
        WhenShown(Of LoginForm1)(
            Sub(f)
                LoginShownWithMenuHidden = Not MyProject.Forms.MDIForm1.MenuStrip.Visible AndAlso Not MyProject.Forms.MDIForm1.Panel1.Visible
                f.UsernameTextBox.Text = "ARAS"
                f.PasswordTextBox.Text = ""
                f.OK.PerformClick()
            End Sub)
        Run(Sub() MyProject.Forms.MDIForm1.Show())
    End Sub

    ''' <summary>Selects the side panel's task and presses Enter on it, as MDIForm1 opens tasks.</summary>
    Public Function OpenTask(ByVal text As String) As Form
        LoggedIn()
        Dim opened As Form = Nothing
        Run(
            Sub()
                Dim tree As TreeView = MyProject.Forms.MDIForm1.TreeView1
                tree.SelectedNode = tree.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) n.Text = text)
                GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, New Object() {New KeyEventArgs(Keys.Enter)})
                opened = MyProject.Forms.MDIForm1.ActiveMdiChild
            End Sub)
        Return opened
    End Function

    ''' <summary>Opens the task, runs the action on its window, then closes what is still open; returns the messages shown.</summary>
    Public Function InTask(Of T As Form)(ByVal text As String, ByVal action As Action(Of T)) As List(Of String)
        Dim f As T = OpenTask(text)
        Return MessagesOf(
            Sub()
                Try
                    action(f)
                Finally
                    If Not f.IsDisposed Then f.Close()
                End Try
            End Sub)
    End Function

    ''' <summary>Adds a company through 11 - Şirket Açılış > Ekle, unless the code is already there.</summary>
    Public Function Company(ByVal code As String) As String
        LoggedIn()
        If CInt(Scalar("select count(*) from dbo.Sirketler where SirketKod='" & code & "'")) = 0 Then
            Dim list As SIRKETACILIS = OpenTask("11 - Şirket Açılış")
            WhenShown(Of SIRKETEKLEMEPENCERESI)(
                Sub(f)
                    f.MaskEdBox1.Text = code
                    f.Text2.Text = "Şirket " & code
                    f.Button1.PerformClick()
                End Sub)
            Run(Sub() list.AddToolStripButton.PerformClick())
            Run(Sub() list.Close())
        End If
        Return code & " - Şirket " & code
    End Function

    ''' <summary>Picks the list item by its text, as a user does in a DropDownList.</summary>
    Public Sub Pick(ByVal combo As ComboBox, ByVal text As String)
        combo.SelectedIndex = combo.Items.IndexOf(text)
    End Sub

    ''' <summary>Puts the focus in the box and raises Enter on it as a key press does: KeyDown, then KeyPress.</summary>
    Public Sub PressEnter(ByVal box As Control)
        box.Select()
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {New KeyEventArgs(Keys.Enter)})
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {New KeyPressEventArgs(ChrW(13))})
    End Sub

    Public Function Scalar(ByVal sql As String) As Object
        Using cnn As New SqlClient.SqlConnection(Baglanti)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(sql, cnn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Exec(ByVal sql As String)
        Using cnn As New SqlClient.SqlConnection(Baglanti)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(sql, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
