''' <summary>
''' LIN description files written to a temp folder and loaded as the Select LDF job loads them,
''' through ProjectController.LoadLDFFile.
''' </summary>
Public Class LdfFileTests

    Private Const Cluster As String = "LIN_description_file;
LIN_protocol_version = ""2.1"";
LIN_language_version = ""2.1"";
LIN_speed = 19.2 kbps;
Nodes {
  Master: Gw, 5 ms, 0.1 ms;
  Slaves: Seat, Door;
}
Signals {
  Pos: 16, {0x01, 2}, Gw;
  Lamp: 2, 0x1, Gw, Door;
}
Frames {
  PosFrm: 16, Gw, 2 {
    Pos, 0;
  }
  LampFrm: 17, Gw, 1 {
    Lamp, 0;
  }
}
Node_attributes {
  Door {
    LIN_protocol = ""2.1"";
    configured_NAD = 10;
    product_id = 0x1E, 0x8022, 0x3;
  }
}
Schedule_tables {
  Normal {
    PosFrm delay 7.5 ms;
    LampFrm delay 10 ms;
  }
}
"

    Private Shared Function Load(ByVal text As String) As LDF
        Dim file = TempDir() & "cluster.ldf"
        System.IO.File.WriteAllText(file, text)
        Dim pc As New ProjectController
        pc.LoadVars("DATA/XC836.VARS")
        Dim loaded As Boolean
        Assert.Empty(Run(Sub() loaded = pc.LoadLDFFile(file)))
        Assert.True(loaded)
        Return pc.Ldf
    End Function

    ''' <summary>Nodes | signals (value, publisher, subscribers) | frames | NADs, product ids | schedule tables (delays).</summary>
    Private Shared Function Summary(ByVal ldf As LDF) As String
        Return String.Join(" ", ldf.Nodes.Select(Function(n) n.Name)) & "|" &
            String.Join(" ", ldf.Signals.Select(Function(s) s.Name & ":" & s.Val & ":" & s.Pub & ":" & String.Join(",", s.Subs))) & "|" &
            String.Join(" ", ldf.Frames.Select(Function(f) f.Name & ":" & f.FID & ":" & f.Pub & ":" & f.Size & ":" & String.Join(",", f.Signals))) & "|" &
            String.Join(" ", ldf.NodeAttributes.Select(Function(a) a.Name & ":" & a.INad & ":" & String.Join(",", a.PID))) & "|" &
            String.Join(" ", ldf.Schedules.Select(Function(s) s.Name & ":" & String.Join(",", s.Frames) & ":" & String.Join(",", s.MaxT)))
    End Function

    ''' <summary>Hexadecimal values, an array initial value with no subscriber, a decimal NAD and a fractional delay.</summary>
    <Fact>
    Public Sub ValuesAreReadAsWritten()
        Assert.Equal("Gw Seat Door|Pos:1,2:Gw: Lamp:1:Gw:Door|PosFrm:16:Gw:2:Pos LampFrm:17:Gw:1:Lamp|Door:10:30,32802,3|Normal:PosFrm,LampFrm:8,10",
                     Summary(Load(Cluster)))
    End Sub

    <Fact>
    Public Sub BracesWrittenAgainstTheNamesReadTheSame()
        Assert.Equal(Summary(Load(Cluster)), Summary(Load(Cluster.Replace(" {", "{"))))
    End Sub

    <Fact>
    Public Sub NodesSortByName()
        Dim ldf = Load(Cluster)
        ldf.Nodes.Sort()
        Assert.Equal("Door Gw Seat", String.Join(" ", ldf.Nodes.Select(Function(n) n.Name)))
    End Sub

End Class
