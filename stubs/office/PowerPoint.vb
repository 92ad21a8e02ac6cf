''' <summary>
''' Stand-in for Microsoft PowerPoint's automation object (ProgId PowerPoint.Application), which
''' cannot be had here: Presentations.Open, whose FileName may end in "::" and the open password,
''' and Quit.
''' </summary>
<ProgId("PowerPoint.Application")>
Public Class PowerPointApplication
    Public ReadOnly Property Presentations As New PowerPointPresentations()

    Public Sub Quit()
    End Sub
End Class

Public Class PowerPointPresentations
    Public Function Open(FileName As String) As StandInDocument
        Dim parts = FileName.Split(New String() {"::"}, 2, StringSplitOptions.None)
        Return New StandInDocument(parts(0), If(parts.Length > 1, parts(1), ""))
    End Function
End Class
