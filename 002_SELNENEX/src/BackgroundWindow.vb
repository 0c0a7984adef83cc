''' <summary>
''' Derives from Form and declares no members in this body.
''' </summary>
Public Class BackgroundWindow : Inherits Form : End Class
