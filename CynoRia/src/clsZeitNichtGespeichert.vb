''' <summary>
''' Wird ausgelöst, wenn eine Änderung nicht in das Journal geschrieben werden konnte.
''' </summary>
Public Class clsZeitNichtGespeichert
    Inherits System.IO.IOException
    ''' <summary>
    ''' Holds the last I/O or access exception as the inner exception. Because it derives from
    ''' IOException, handlers that catch IOException also catch it.
    ''' </summary>
    Public Sub New(ByVal ursache As Exception)
        MyBase.New("Die Änderung wurde nicht gespeichert.", ursache)
    End Sub
End Class
