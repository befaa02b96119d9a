' STAND-IN: AutoCAD.Application, in place of AutoCAD driven by late binding: only what the core
' calls (Documents.Open; a document's Layouts.Item, ActiveLayout, Plot.PlotToFile and Close; Quit).
' A drawing is plain text: blocks split by blank lines, one a layout, whose first line is the
' layout's name and the rest its drawing. The first block is the model space (layout number 0) and
' the active layout when the drawing opens. Layouts.Item takes a number or a name (any case).
' PlotToFile prints the active layout, landscape, its name as header, as PostScript to the file;
' the stand-in has that one plot device, so a plot configuration named is not used.
<System.Runtime.InteropServices.ProgId("AutoCAD.Application")>
Public Class AutoCADApplication
    Public ReadOnly Property Documents As AutoCADApplication
        Get
            Return Me
        End Get
    End Property

    Public Function Open(ByVal strFile As String, Optional ByVal blnReadOnly As Boolean = False) As AutoCADDocument
        Return New AutoCADDocument(IO.File.ReadAllText(strFile))
    End Function

    Public Sub Quit()
    End Sub
End Class

Public Class AutoCADLayout
    Public Name As String
    Public Drawing As String
End Class

Public Class AutoCADDocument
    Private ReadOnly All As New List(Of AutoCADLayout)
    Public Property ActiveLayout As AutoCADLayout

    Friend Sub New(ByVal strText As String)
        For Each block As String In Text.RegularExpressions.Regex.Split(strText.Replace(vbCr, "").Trim(), "\n\s*\n")
            Dim lines() As String = block.Split(New Char() {ChrW(10)}, 2)
            All.Add(New AutoCADLayout With {.Name = lines(0).Trim(), .Drawing = IIf(lines.Length > 1, lines(lines.Length - 1), "")})
        Next
        ActiveLayout = All(0)
    End Sub

    Public ReadOnly Property Layouts As AutoCADDocument
        Get
            Return Me
        End Get
    End Property

    Public Function Item(ByVal index As Object) As AutoCADLayout
        Dim found As AutoCADLayout = Nothing
        If IsNumeric(index) Then
            If CInt(index) >= 0 AndAlso CInt(index) < All.Count Then found = All(CInt(index))
        Else
            found = All.Find(Function(l) l.Name.Equals(CStr(index), StringComparison.OrdinalIgnoreCase))
        End If
        If found Is Nothing Then Throw New ArgumentException("The drawing has no layout " & CStr(index) & ".")
        Return found
    End Function

    Public ReadOnly Property Plot As AutoCADDocument
        Get
            Return Me
        End Get
    End Property

    Public Function PlotToFile(ByVal strFile As String, Optional ByVal strPlotConfig As String = "") As Boolean
        Dim printer As New StandInPrinter With {.Landscape = True}
        printer.AddPage(ActiveLayout.Drawing, ActiveLayout.Name)
        printer.Print(strFile)
        Return True
    End Function

    Public Sub Close(Optional ByVal blnSaveChanges As Boolean = True)
    End Sub
End Class
