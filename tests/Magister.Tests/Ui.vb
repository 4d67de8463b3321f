Imports System.Reflection
Imports System.Threading
Imports System.Collections.Concurrent

' Runs the tests' actions on one thread, as the program runs on its UI thread (the default form
' instances of My.Forms belong to the thread that made them), and answers the modal windows that
' an action opens, as a person would: message boxes are read and closed, input boxes and file or
' folder dialogs take the next answer of Reponses (a dialog with no answer waiting is cancelled).
Public Module Ui
    Private ReadOnly actions As New BlockingCollection(Of Action)
    Private ReadOnly fil As Thread = DemarrerFil()
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Reponses As New Queue(Of String)
    Private ReadOnly Prive As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Function DemarrerFil() As Thread
        Dim t As New Thread(Sub()
                                For Each a As Action In actions.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Return t
    End Function

    ' Runs the action on the UI thread and waits for it; its exception comes back to the test.
    Public Sub Run(ByVal action As Action)
        Dim erreur As Exception = Nothing
        Using fait As New ManualResetEventSlim
            actions.Add(Sub()
                            Dim minuterie As New System.Windows.Forms.Timer With {.Interval = 100}
                            AddHandler minuterie.Tick, AddressOf Repondre
                            minuterie.Start()
                            Try
                                action()
                            Catch ex As Exception
                                erreur = ex
                            Finally
                                minuterie.Dispose()
                                fait.Set()
                            End Try
                        End Sub)
            fait.Wait()
        End Using
        If erreur IsNot Nothing Then Throw New Exception(erreur.ToString(), erreur)
    End Sub

    ' The last message box text, or "".
    Public Function Dernier() As String
        Return If(Messages.Count = 0, "", Messages(Messages.Count - 1))
    End Function

    Private Function Champ(ByVal o As Object, ByVal nom As String) As Object
        Dim t As Type = o.GetType
        Do Until t Is Nothing
            Dim f As FieldInfo = t.GetField(nom, Prive)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        Loop
        Return Nothing
    End Function

    Private Sub Repondre(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse f.Tag Is "vu" Then Continue For
            f.Tag = "vu"
            Dim texte = Champ(f, "msgbox_text")
            Dim proprietaire = Champ(f, "owner")
            If texte IsNot Nothing Then
                Messages.Add(CStr(texte))
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf proprietaire Is FileDialog Then
                If Reponses.Count = 0 Then
                    f.DialogResult = DialogResult.Cancel
                Else
                    CType(Champ(proprietaire, "fileNameComboBox"), ComboBox).Text = Reponses.Dequeue()
                    CType(Champ(proprietaire, "openSaveButton"), Button).PerformClick()
                End If
            ElseIf TypeOf proprietaire Is FolderBrowserDialog Then
                If Reponses.Count = 0 Then
                    f.DialogResult = DialogResult.Cancel
                Else
                    proprietaire.GetType.GetField("selectedPath", Prive).SetValue(proprietaire, Reponses.Dequeue())
                    f.DialogResult = DialogResult.OK
                End If
            Else
                ' An input box: its text box takes the answer, then OK.
                Dim boite = Tous(f).OfType(Of TextBox).FirstOrDefault()
                If boite IsNot Nothing AndAlso Reponses.Count > 0 Then boite.Text = Reponses.Dequeue()
                Dim ok = Tous(f).OfType(Of Button).FirstOrDefault(Function(b) b.Text = "OK")
                If ok IsNot Nothing Then ok.PerformClick() Else f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Public Function Tous(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Tous(c)))
    End Function

    ' Raises a control's protected event method, as the user's key, mouse or focus would.
    Public Sub Lever(ByVal c As Object, ByVal methode As String, ByVal args As EventArgs)
        c.GetType.GetMethod(methode, Prive, Nothing, {args.GetType}, Nothing).Invoke(c, {args})
    End Sub

    ' Brings the control's tabs to the front, as a person does before using it.
    Public Sub Montrer(ByVal c As Control)
        Dim p As Control = c
        Do Until p Is Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        Loop
    End Sub

    Public Sub Cliquer(ByVal b As Button)
        Montrer(b)
        b.PerformClick()
    End Sub

    Public Sub Touche(ByVal c As Control, ByVal cle As Keys)
        Lever(c, "OnKeyDown", New KeyEventArgs(cle))
        Lever(c, "OnKeyUp", New KeyEventArgs(cle))
    End Sub
End Module
