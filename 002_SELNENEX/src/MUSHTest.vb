''' <summary>
''' Has no behaviour beyond its designer layout.
''' </summary>
Friend Class MUSHTest

End Class
