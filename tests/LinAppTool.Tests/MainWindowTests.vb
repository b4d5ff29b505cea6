Public Class MainWindowTests

    <Fact>
    Public Sub StartsWithItsDevices()
        Dim f = MainForm()
        Assert.Equal(New Object() {"XC836", "XC835", "XC824", "XC822", "XC878", "XC874", "XC886"},
                     Ctl(Of ComboBox)(f, "cbo_device").Items.Cast(Of Object)().ToArray())
        f.Close()
    End Sub

End Class
