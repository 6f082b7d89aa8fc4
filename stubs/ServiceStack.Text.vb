' Stands in for ServiceStack.Text 3.x (ServiceStack.Text.StringExtensions); the registry serves only
' 4.x and later, where that class moved. ToJson and FromJson hand on to Newtonsoft.Json.
Imports System.Runtime.CompilerServices

Namespace ServiceStack.Text

    Public Module StringExtensions

        <Extension()>
        Public Function FormatWith(text As String, ParamArray args As Object()) As String
            Return String.Format(text, args)
        End Function

        <Extension()>
        Public Function ToJson(Of T)(obj As T) As String
            Return Newtonsoft.Json.JsonConvert.SerializeObject(obj)
        End Function

        <Extension()>
        Public Function FromJson(Of T)(json As String) As T
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of T)(json)
        End Function

    End Module

End Namespace
