Imports System.Windows.Forms
Imports FormsBase

' L17: every Dialogo call shows its box and gives back the button pressed.
Public Class DialogoTests
    Inherits ConIdioma

    <Fact>
    Public Sub L17_Dialogo_ShowsEachBox_ReturnsButtonPressed()
        Dim titulos As New List(Of String)
        ' AlAbrir queues one handler for each dialog, used in order; each Boton records the
        ' caption and presses the named button, so the titles list follows the order of the calls.
        AlAbrir(Boton("bAceptar", titulos), Boton("bAceptar", titulos), Boton("bSi", titulos), Boton("bNo", titulos),
                Boton("OK", titulos), Boton("Cancel", titulos))
        Dialogo.Aviso("Aviso", "sin papel")
        Dialogo.Info("Info", "copia hecha")
        ' Pressing bSi answers Yes and bNo answers No; SiNoCancelar's buttons are named OK and
        ' Cancel, and Cancel returns Cancel.
        Assert.Equal(DialogResult.Yes, Dialogo.Pregunta("Pregunta", "¿Borrar?"))
        Assert.Equal(DialogResult.No, Dialogo.PreguntaSI("PreguntaSI", "¿Salir?"))
        Dialogo.Cancelar("Cancelar", "no se pudo")
        Assert.Equal(DialogResult.Cancel, Dialogo.SiNoCancelar("SiNoCancelar", "¿Guardar?"))
        Assert.Equal({"Aviso", "Info", "Pregunta", "PreguntaSI", "Cancelar", "SiNoCancelar"}, titulos)

        Dim nb As frmAvisoNoBoton = Nothing
        ' AvisoNB hands its form back through the last argument and returns while the form is
        ' still shown, so the test closes it itself.
        Dialogo.AvisoNB("Espere", "copiando", nb)
        Assert.True(nb.Visible)
        nb.Close()
        Using f As New Form
            Dim b As Control = New Button
            f.Controls.Add(b)
            f.Show()
            ' The tooltip variants attach to a control on a form that is already shown.
            Dialogo.AvisoTT("Aviso", "falta", b)
            Dialogo.InfoTT("Info", "hecho", b)
        End Using
    End Sub

    <Fact>
    Public Sub Pregunta_EnterAnswersTheDefaultButton_EscAnswersNo()
        Dim porDefecto As New List(Of String)
        AlAbrir(Sub(f)
                    ' Pregunta's accept button is bNo, and its cancel button also answers No;
                    ' PreguntaSI's accept button is bSi.
                    porDefecto.Add(CType(f.AcceptButton, Control).Name)
                    CType(f.CancelButton, Button).PerformClick()
                End Sub)
        Assert.Equal(DialogResult.No, Dialogo.Pregunta("P", "?"))
        AlAbrir(Sub(f)
                    porDefecto.Add(CType(f.AcceptButton, Control).Name)
                    CType(f.AcceptButton, Button).PerformClick()
                End Sub)
        Assert.Equal(DialogResult.Yes, Dialogo.PreguntaSI("P", "?"))
        Assert.Equal({"bNo", "bSi"}, porDefecto)
    End Sub

    <Fact>
    Public Sub L4_L17_Aviso_ShowsItsCaptionInTheApplicationsLanguage()
        Dim boton As String = ""
        ' The language is set before the dialog is built, and in Catalan the accept button's
        ' caption reads "Llegit".
        Globales.IdiomaAPP = "Catala"
        AlAbrir(Sub(f)
                    boton = Ctl(Of Control)(f, "bAceptar").Text
                    Pulsar(f, "bAceptar")
                End Sub)
        Dialogo.Aviso("Avís", "sense paper")
        Assert.Equal("Llegit", boton)
    End Sub
End Class
