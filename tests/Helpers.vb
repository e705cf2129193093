<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal windows a job opens, as a user would, and gives each test a fresh folder.
''' </summary>
Module Helpers
    ''' <summary>
    ''' Each answer is consumed by the next modal window: text goes into its TextBox before OK is
    ''' clicked; Nothing clicks Cancel (or OK where there is none).
    ''' </summary>
    Public Function Answer(ParamArray answers() As String) As Timer
        Dim queue As New Collections.Generic.Queue(Of String)(If(answers, {Nothing}))
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If Not f.Modal OrElse queue.Count = 0 Then Continue For
                                    Dim a As String = queue.Dequeue()
                                    Dim ok = TryCast(f.AcceptButton, Button), cancel As Button = Nothing
                                    For Each c As Control In AllControls(f)
                                        ' A file dialog takes the name in its editable ComboBox.
                                        Dim editable = TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
                                        If editable AndAlso a IsNot Nothing Then c.Text = a
                                        If ok Is Nothing AndAlso TypeOf c Is Button AndAlso CType(c, Button).DialogResult = DialogResult.OK Then ok = c
                                        If TypeOf c Is Button AndAlso CType(c, Button).DialogResult = DialogResult.Cancel Then cancel = c
                                    Next
                                    If a Is Nothing AndAlso cancel IsNot Nothing Then cancel.PerformClick() Else If ok IsNot Nothing Then ok.PerformClick() Else f.Close()
                                    If queue.Count = 0 Then tm.Stop()
                                    Exit For
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    Private Iterator Function AllControls(p As Control) As Collections.Generic.IEnumerable(Of Control)
        For Each c As Control In p.Controls
            Yield c
            For Each d In AllControls(c)
                Yield d
            Next
        Next
    End Function

    Public Function NewFolder() As String
        Dim d = Path.Combine(Path.GetTempPath(), "snpscan_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Calls a Private routine of a form, as the menu handlers behind a dialog do.</summary>
    Public Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, args)
    End Function
End Module
