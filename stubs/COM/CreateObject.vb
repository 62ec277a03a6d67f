' Stand-in for COM's CreateObject (Microsoft.VisualBasic.Interaction.CreateObject), which finds an
' installed automation server by its ProgId. Mono has no COM: this module of the program's root
' namespace is found before the imported Interaction.CreateObject, so the calls in src/ stay as they
' are, and it makes the class of the program whose ProgId attribute or full name is the given one
' (the stand-ins in stubs/Excel and stubs/ADOX). An unknown ProgId fails as COM fails.
Public Module ComStandIn

    Public Function CreateObject(ByVal ProgId As String, Optional ByVal ServerName As String = "") As Object
        Dim attr As System.Runtime.InteropServices.ProgIdAttribute
        For Each t As Type In GetType(ComStandIn).Assembly.GetTypes()
            attr = Attribute.GetCustomAttribute(t, GetType(System.Runtime.InteropServices.ProgIdAttribute))
            If String.Equals(t.FullName, ProgId, StringComparison.OrdinalIgnoreCase) OrElse _
               (attr IsNot Nothing AndAlso String.Equals(attr.Value, ProgId, StringComparison.OrdinalIgnoreCase)) Then
                Return Activator.CreateInstance(t)
            End If
        Next
        Throw New Exception("Cannot create ActiveX component.")
    End Function

End Module
