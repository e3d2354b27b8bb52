''' <summary>
''' Selección de filas por casilla de un GridView, del primer asistente de ciclos. El asistente solo
''' declara el campo TempGridCheckMarksSelection de este tipo y no lo usa: las selecciones vigentes
''' son GridCheckBoxRowSelector del framework.
''' </summary>
Public Class GridCheckMarksSelection
End Class
