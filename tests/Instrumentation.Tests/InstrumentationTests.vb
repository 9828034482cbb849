Imports System.IO

' L16: the exception log and the levelled tracer.
Public Class InstrumentationTests

    <Fact>
    Public Sub L16_ExMgr_AppendsEachExceptionToTheLog()
        ' GetTempFileName creates the empty file, so both calls append to the same file.
        Dim archivo = Path.GetTempFileName()
        Assert.True(ExMgr.logException(New InvalidOperationException("primero"), "", archivo, "test"))
        Assert.True(ExMgr.logException(New InvalidOperationException("segundo"), "", archivo, "test"))
        Dim lineas = File.ReadAllLines(archivo)
        Assert.Equal(8, lineas.Length)
        Assert.Equal(".Message", lineas(1))
        Assert.Equal("segundo", lineas(6))
    End Sub

    <Fact>
    Public Sub L16_ExMgr_FailsWithoutException_AndTracesTheReason()
        Dim escucha As New StringWriter()
        Dim listener As New TextWriterTraceListener(escucha)
        Trace.Listeners.Add(listener)
        Try
            ' A Nothing exception makes the call return False and trace the caller's name.
            Assert.False(ExMgr.logException(Nothing, "", Path.GetTempFileName(), "quien"))
            ' The StringWriter only holds the trace text once the listener is flushed.
            listener.Flush()
            Assert.Contains("BAD CALLER: quien", escucha.ToString())
            Assert.Contains("Unable to update the exception log", escucha.ToString())
        Finally
            ' Trace.Listeners is process-wide, so the listener is removed even when an assertion
            ' fails.
            Trace.Listeners.Remove(listener)
        End Try
    End Sub
End Class

Public Class TracerTests

    <Fact>
    Public Sub L16_Tracer_WritesOnlyAtOrBelowTheCurrentLevel()
        Dim escucha As New StringWriter()
        Dim listener As New TextWriterTraceListener(escucha)
        Trace.Listeners.Add(listener)
        ' CurrentTraceLevel is Shared; it is restored in Finally so other tests keep their level.
        Dim anterior = Tracer.CurrentTraceLevel
        Try
            ' At level Error the test expects Exception to be written and Verbose and Info to be
            ' dropped, each written as "category: message".
            Tracer.CurrentTraceLevel = TraceLevelEnum.Error
            Tracer.WriteLine("fallo", TraceLevelEnum.Exception, "cat")
            Tracer.WriteLine("detalle", TraceLevelEnum.Verbose, "cat")
            Tracer.WriteLine("aviso", TraceLevelEnum.Info, "cat")
            listener.Flush()
            Assert.Contains("cat: fallo", escucha.ToString())
            Assert.DoesNotContain("detalle", escucha.ToString())
            Assert.DoesNotContain("aviso", escucha.ToString())
        Finally
            Tracer.CurrentTraceLevel = anterior
            Trace.Listeners.Remove(listener)
        End Try
    End Sub
End Class
