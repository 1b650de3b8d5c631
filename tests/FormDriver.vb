<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives a real Form1 as a user would: plans drawn on disk, private handlers called by name,
''' and the modal dialogs they open answered from a Windows Forms timer.
''' </summary>
Friend Module FormDriver

    ''' <summary>Draws a dark plan with a light band and saves it as plan.jpg in a new folder.</summary>
    Function DrawPlan(ByVal iWid As Integer, ByVal iHgt As Integer) As String
        Dim sFolder = Path.Combine(Path.GetTempPath(), "ImageGeoRef-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Dim sPlan = Path.Combine(sFolder, "plan.jpg")
        Using bmp As New Bitmap(iWid, iHgt), g = Graphics.FromImage(bmp)
            g.Clear(Color.Navy)
            g.FillRectangle(Brushes.Yellow, 0, 0, iWid \ 4, iHgt)
            bmp.Save(sPlan, Imaging.ImageFormat.Jpeg)
        End Using
        Return sPlan
    End Function

    Function ShownForm() As ImageGeoRef.Form1
        Dim f As New ImageGeoRef.Form1()
        f.Show()
        Return f
    End Function

    ''' <summary>Loads the plan through Browse, answering the file dialog with its path.</summary>
    Sub LoadPlan(ByVal f As ImageGeoRef.Form1, ByVal sPlan As String)
        Using New DialogAnswers(sPlan)
            f.btnLoad.PerformClick()
        End Using
    End Sub

    Function CallPrivate(ByVal f As ImageGeoRef.Form1, ByVal sName As String, ByVal ParamArray args As Object()) As Object
        Return GetType(ImageGeoRef.Form1).GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    Function PrivateField(ByVal f As ImageGeoRef.Form1, ByVal sName As String) As Object
        Return GetType(ImageGeoRef.Form1).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

End Module

''' <summary>
''' Answers, in order, the modal dialogs opened while it lives: a button's text, or a file's
''' path, which is typed into the file dialog before Open. Messages holds what each one said.
''' </summary>
Friend Class DialogAnswers
    Implements IDisposable

    Private ReadOnly _answers As Queue(Of String)
    Private ReadOnly _timer As New Timer With {.Interval = 100}
    Private _answered As Form
    Public ReadOnly Messages As New List(Of String)

    Sub New(ByVal ParamArray answers As String())
        _answers = New Queue(Of String)(answers)
        AddHandler _timer.Tick, AddressOf Answer
        _timer.Start()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlg = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(frm) frm.Modal)
        If dlg Is Nothing OrElse dlg Is _answered OrElse _answers.Count = 0 Then Return
        _answered = dlg
        ' Mono's message box keeps its text in this field; a file dialog is told by its title.
        Dim text = dlg.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Messages.Add(If(text Is Nothing, dlg.Text, CStr(text.GetValue(dlg))))
        Dim sAnswer = _answers.Dequeue()
        If sAnswer.Contains(Path.DirectorySeparatorChar) Then
            dlg.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sAnswer
            sAnswer = "Open"
        End If
        dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = sAnswer).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub

End Class
