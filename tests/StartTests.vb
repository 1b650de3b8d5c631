Public Class StartTests

    ' Job 1: the program's start makes Form1 its main form, which opens with the default names.
    <Fact>
    Sub StartOpensForm1WithDefaultNames()
        Dim app As New Global.ImageGeoRef.My.MyApplication()
        Dim appType = GetType(Global.ImageGeoRef.My.MyApplication)
        appType.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Using f = CType(appType.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(app), ImageGeoRef.Form1)
            f.Show()
            Assert.Equal("1stFloor", f.txtOverlayName.Text)
            Assert.Equal("Bld001", f.txtLayerName.Text)
        End Using
    End Sub

End Class
