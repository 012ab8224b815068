''' <summary>
''' Clicks the form's Example button with the working directory set to a fresh temporary folder
''' holding copies of the bundled pcl_files samples, then checks the images expected there. Finally
''' restores the directory and deletes the folder even if an assertion fails.
''' </summary>
Public Class ExampleTests

  <Fact>
  Public Sub ExampleConvertsTheSamplesFromTheWorkingDirectory()
    Dim previous = Environment.CurrentDirectory
    Dim work = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Directory.CreateDirectory(Path.Combine(work, "pcl_files"))
    For Each sample In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pcl_files"))
      File.Copy(sample, Path.Combine(work, "pcl_files", Path.GetFileName(sample)))
    Next
    Environment.CurrentDirectory = work
    Try
      Using form As New MainForm()
        form.Show()
        ' Single throws unless exactly one button is labelled Example.
        form.Controls.OfType(Of Button).Single(Function(b) b.Text = "Example").PerformClick()
      End Using
      ' Image.FromFile keeps each file locked until disposed, so these must close before the
      ' folder is deleted.
      Using lzw = Image.FromFile("lzw.tif"), g4 = Image.FromFile("MultiPage_g4.tif"), jpeg = Image.FromFile("output.jpg")
        Assert.Equal(ImageFormat.Tiff, lzw.RawFormat)
        Assert.Equal(ImageFormat.Tiff, g4.RawFormat)
        Assert.Equal(ImageFormat.Jpeg, jpeg.RawFormat)
        ' test1.pcl and test3.pcl hold one page each, test2.pcl two.
        Assert.Equal(4, g4.GetFrameCount(FrameDimension.Page))
        Assert.Equal(150.0F, jpeg.HorizontalResolution)
      End Using
    Finally
      Environment.CurrentDirectory = previous
      Directory.Delete(work, True)
    End Try
  End Sub

End Class
