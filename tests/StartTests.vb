''' <summary>
''' Runs the assembly's entry point and, from an idle handler, records the first open form and its
''' visible button labels, then closes it; the assertions run after the entry point returns.
''' </summary>
Public Class StartTests

  <Fact>
  Public Sub StartOpensMainFormWithExampleButton()
    Dim shown As Form = Nothing
    Dim buttons As String() = Nothing
    Dim onIdle As EventHandler =
      Sub()
        ' The Nothing check limits capture to the first idle event that finds a form.
        If shown Is Nothing AndAlso Application.OpenForms.Count > 0 Then
          shown = Application.OpenForms(0)
          buttons = shown.Controls.OfType(Of Button).Where(Function(b) b.Visible).Select(Function(b) b.Text).ToArray()
          shown.Close()
        End If
      End Sub
    AddHandler Application.Idle, onIdle
    Try
      GetType(MainForm).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
    Finally
      RemoveHandler Application.Idle, onIdle
    End Try
    Assert.IsType(Of MainForm)(shown)
    Assert.Equal("Example", shown.Text)
    Assert.Equal({"Example"}, buttons)
  End Sub

End Class
