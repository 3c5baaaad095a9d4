''' <summary>
''' The rest of the IContentControl class: the project the page shows and edits.
''' </summary>
Partial Friend Class IContentControl

   Protected moProject As Project

End Class
