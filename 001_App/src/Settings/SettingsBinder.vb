Namespace Settings

    ''' <summary>
    ''' Lets the settings and reminder files build only the kinds of objects the app writes into
    ''' them: its own classes, the reminder schedules, lists, points, sizes, strings, dates, numbers
    ''' and enumerations. Any other type in a file stops the read.
    ''' </summary>
    Friend Class SettingsBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim found As Type = Type.GetType(typeName & ", " & assemblyName, True)
            If Not IsWritten(found) Then Throw New System.Runtime.Serialization.SerializationException(typeName)
            Return found
        End Function

        Private Shared Function IsWritten(ByVal found As Type) As Boolean
            If found.IsArray Then Return IsWritten(found.GetElementType())
            If found.IsGenericType Then Return found.GetGenericTypeDefinition() Is GetType(List(Of )) AndAlso found.GetGenericArguments().All(AddressOf IsWritten)
            Return found.IsPrimitive OrElse found.IsEnum OrElse found Is GetType(String) OrElse found Is GetType(Date) OrElse found Is GetType(ArrayList) OrElse
                found Is GetType(Point) OrElse found Is GetType(Size) OrElse found.Assembly Is GetType(SettingsBinder).Assembly OrElse found.Assembly Is GetType(TaskSchedulerWrapper.Schedule).Assembly
        End Function
    End Class

End Namespace
