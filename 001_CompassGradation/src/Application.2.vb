''' <summary>
''' The rest of the Application class: the project that Open builds and every member works on.
''' </summary>
Partial Public NotInheritable Class Application

   Private moProject As Project

End Class
