''' <summary>
''' The shared progress window: each job shows it, steps ProgressBar1 and hides it again.
''' </summary>
Public Class frmprograsbar
End Class
