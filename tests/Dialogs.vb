''' <summary>
''' Answers the modal dialogs (file dialogs, message and input boxes, the program's own dialogs)
''' that the next call opens, in the order queued, from a timer that ticks inside their modal loop.
''' </summary>
Friend Module Dialogs
    Private ReadOnly Steps As New Queue(Of Object())
    Private WithEvents Clock As New Timer With {.Interval = 300}

    ''' <summary>
    ''' Types text (unless Nothing) into the dialog's file name box, or else its text box,
    ''' runs look on the dialog, then presses the button captioned button.
    ''' </summary>
    Sub Answer(ByVal text As String, ByVal button As String, Optional ByVal look As Action(Of Form) = Nothing)
        Steps.Enqueue(New Object() {text, button, look})
        Clock.Start()
    End Sub

    ''' <summary>
    ''' Runs act after the answers already queued, presses OK on a message that it shows beyond
    ''' them and tells whether there was one.
    ''' </summary>
    Function MessageShown(ByVal act As Action) As Boolean
        Dim Shown As Boolean = False
        Answer(Nothing, "OK", Sub(f) Shown = True)
        act()
        Steps.Clear()
        Clock.Stop()
        Return Shown
    End Function

    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        Dim dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
        If Not dialog.Modal Then Return
        Dim answer() As Object = Steps.Dequeue()
        If Steps.Count = 0 Then Clock.Stop()
        Dim all As List(Of Control) = AllControls(dialog)
        If answer(0) IsNot Nothing Then
            Dim box As Control = all.Find(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
            If box Is Nothing Then box = all.Find(Function(c) TypeOf c Is TextBox)
            box.Text = answer(0)
        End If
        If answer(2) IsNot Nothing Then CType(answer(2), Action(Of Form))(dialog)
        CType(all.Find(Function(c) TypeOf c Is Button AndAlso c.Text.Replace("&", "") = answer(1)), Button).PerformClick()
    End Sub

    Private Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each c As Control In parent.Controls
            found.Add(c)
            found.AddRange(AllControls(c))
        Next
        Return found
    End Function
End Module
