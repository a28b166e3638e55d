Namespace Utils

    Public Class MemoryHelper

        'Libera la memoria de los objetos ya descartados
        Public Shared Sub ReduceMemory()
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Sub

    End Class

    Public Class ScreenCaptureHelper

        'Devuelve una imagen del form tal como se ve
        Public Shared Function CaptureForm(ByVal form As Form) As Bitmap
            Dim bmp As New Bitmap(form.Width, form.Height)
            form.DrawToBitmap(bmp, New Rectangle(0, 0, form.Width, form.Height))
            Return bmp
        End Function

    End Class

End Namespace
