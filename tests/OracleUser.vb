Imports System.Reflection

' What the tests against the Oracle stand-in share: a user made afresh by stubs/oracle/create_user.sh,
' the session connected as him, modal dialogs answered by a timer and the program's private members.
Public Module OracleUser
    ''' <summary>
    ''' Creates (or renews) the Oracle user name with password TIGER and runs script (SQL*Plus style)
    ''' in his schema when given.
    ''' </summary>
    Public Sub CreateOracleUser(ByVal name As String, Optional ByVal script As String = Nothing)
        Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
        Dim args As String = "stubs/oracle/create_user.sh " & name & " TIGER"
        If script IsNot Nothing Then
            Dim sql As String = Path.GetTempFileName()
            File.WriteAllText(sql, script)
            args &= " " & sql
        End If
        Dim p As Process = Process.Start(New ProcessStartInfo("bash", args) With {.WorkingDirectory = root, .UseShellExecute = False})
        p.WaitForExit()
        Assert.Equal(0, p.ExitCode)
    End Sub

    ''' <summary>Makes name the connected user, as ConnectToDatabase does.</summary>
    Public Sub ConnectAs(ByVal name As String)
        Dranelix.AppSettings.gstrOraInst = "ORCL"
        Dranelix.AppSettings.gstrOraUser = name
        Dranelix.AppSettings.gstrOraPass = "TIGER"
        Dranelix.AppSettings.gstrUserName = name
    End Sub

    ''' <summary>Calls a private method of the program's object f.</summary>
    Public Function RunPrivate(ByVal f As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    ''' <summary>
    ''' Acts on the first dialog of the given type that the code under test shows modally; a message
    ''' box's text goes into the returned list.
    ''' </summary>
    Public Function OnDialog(ByVal typeName As String, ByVal act As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms
                                   If d.GetType().Name = typeName Then
                                       t.Stop()
                                       Dim fld As FieldInfo = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       seen.Add(d.Text & ": " & If(fld Is Nothing, "", CStr(fld.GetValue(d))))
                                       act(d)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return seen
    End Function
End Module
