''' <summary>
''' Declares the NVR form class, whose controls and layout InitializeComponent builds.
''' </summary>
Friend Class NVR

End Class
