''' <summary>
''' Stand-in for Microsoft Word's automation object (ProgId Word.Application), which cannot be had
''' here: Documents.Open with the open password, and Quit.
''' </summary>
<ProgId("Word.Application")>
Public Class WordApplication
    Public ReadOnly Property Documents As New WordDocuments()

    Public Sub Quit()
    End Sub
End Class

Public Class WordDocuments
    Public Function Open(FileName As String, Optional PasswordDocument As String = "") As StandInDocument
        Return New StandInDocument(FileName, PasswordDocument)
    End Function
End Class
