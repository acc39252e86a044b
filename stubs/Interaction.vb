' Stand-in for Microsoft.VisualBasic.Interaction.CallByName on builds that are not on Windows: Mono's Visual Basic
' runtime finds no method whose name is Cyrillic. Method calls only, as frmContracts_Load makes them.
Module InteractionStandIn

    Public Function CallByName(ByVal ObjectRef As Object, ByVal ProcName As String, ByVal UseCallType As CallType, ByVal ParamArray Args() As Object) As Object
        Return ObjectRef.GetType().GetMethod(ProcName).Invoke(ObjectRef, Args)
    End Function

End Module
