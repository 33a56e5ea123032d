<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Writes 320x240 frames into a new temporary folder and opens the window on them through its
''' own load button.
''' </summary>
Module Frames

    Function NewFolder() As String
        NewFolder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(NewFolder)
    End Function

    ''' <summary>A 32-bit frame whose pixel (x, y) is paint(x, y), or black without paint.</summary>
    Function WriteFrame(ByVal folder As String, ByVal name As String, Optional ByVal paint As Func(Of Integer, Integer, Color) = Nothing) As String
        WriteFrame = Path.Combine(folder, name & ".bmp")
        Using bmp As New Bitmap(320, 240)
            For y As Integer = 0 To 239
                For x As Integer = 0 To 319
                    bmp.SetPixel(x, y, If(paint Is Nothing, Color.Black, paint(x, y)))
                Next
            Next
            bmp.Save(WriteFrame, Imaging.ImageFormat.Bmp)
        End Using
    End Function

    ''' <summary>
    ''' Once a second window (a dialog or a message box) opens above f, hands it to answer. The
    ''' timer ticks inside that window's modal loop.
    ''' </summary>
    Sub WhenAsked(ByVal f As gp2x, ByVal answer As Action(Of Form))
        Dim watch As New Timer With {.Interval = 50}
        AddHandler watch.Tick, Sub()
                                   Dim asked = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(d) d IsNot f)
                                   If asked Is Nothing Then Return
                                   watch.Dispose()
                                   answer(asked)
                               End Sub
        watch.Start()
    End Sub

    ''' <summary>Shows a new window and loads the frames into it.</summary>
    Function Open(ByVal ParamArray paths() As String) As gp2x
        Open = New gp2x
        Open.Show()
        LoadFrames(Open, paths)
    End Function

    ''' <summary>Loads the frames as a user does: load, the quoted paths as the file name, Open.</summary>
    Sub LoadFrames(ByVal f As gp2x, ByVal paths() As String)
        WhenAsked(f, Sub(dialog)
                         ' A later load opens in the folder of the last one: Mono's dialog locks up
                         ' when Open is pressed while it still makes thumbnails of its images.
                         Dim settled = Now.AddSeconds(1)
                         While Now < settled
                             Application.DoEvents()
                             Threading.Thread.Sleep(10)
                         End While
                         dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = """" & String.Join(""" """, paths) & """"
                         dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                     End Sub)
        f.charger.PerformClick()
    End Sub

End Module
