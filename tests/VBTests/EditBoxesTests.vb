Imports Xunit
Imports System.Globalization
Imports System.Threading
Imports CalreVo.Controls

''' <summary>
''' The edit boxes of 006: the value kept by a decimal VSUniteTextBox, the code lookup and the
''' decimal value of a VsCodeLibellePicker, and the Dispose of the boxes called through their own
''' type.
''' </summary>
Public Class EditBoxesTests

    <Fact>
    Public Sub VSUniteTextBox_SaisieDecimale_EstGardeeDansBoxText()
        Using oBox As New VSUniteTextBox
            oBox.BoxDataType = eUniteBoxDataType.Decimal
            oBox.Text = "5"
            ' The second entry differs from the formatted display of the first one.
            oBox.Text = "8"
            Assert.Equal("8", oBox.BoxText)
        End Using
    End Sub

    <Fact>
    Public Sub VsCodeLibellePicker_SetCode_TrouveLeLibelle()
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("REF")
        dt.Columns.Add("COD", GetType(String))
        dt.Columns.Add("LIB", GetType(String))
        dt.Rows.Add("A1", "Atelier")
        dt.Rows.Add("B""2", "Bureau")
        dt.Rows.Add("D'4", "Dépôt")
        dt.Rows.Add("C3", DBNull.Value)
        Using oPicker As New VsCodeLibellePicker
            oPicker.Source = ds
            oPicker.Table = "REF"
            oPicker.Colonne_Code = "COD"
            oPicker.Colonne_Libelle = "LIB"
            oPicker.SetCode("A1")
            Assert.Equal("Atelier", oPicker.GetLibelle())
            ' Codes with quotes, and a row without libellé.
            oPicker.SetCode("B""2")
            Assert.Equal("Bureau", oPicker.GetLibelle())
            oPicker.SetCode("D'4")
            Assert.Equal("Dépôt", oPicker.GetLibelle())
            oPicker.SetCode("C3")
            Assert.Equal("", oPicker.GetLibelle())
        End Using
    End Sub

    <Fact>
    Public Sub VsCodeLibellePicker_DecimalAvecMilliers_SeRelit()
        Dim oCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Try
            Using oPicker As New VsCodeLibellePicker
                oPicker.BoxDataType = eTextBoxDataType.Decimal
                oPicker.SetValue(1234.5)
                Assert.Equal(1234.5, oPicker.GetDoubleValue())
            End Using
        Finally
            Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    <Fact>
    Public Sub Dispose_ParLeTypeDeLaBoite_LibereLeControle()
        Dim oDate As New VSDateTimeBox
        oDate.Dispose()
        Assert.True(oDate.IsDisposed)

        Dim oPicker As New VsCodeLibellePicker
        oPicker.Dispose()
        Assert.True(oPicker.IsDisposed)

        Dim oFiltre As New VSFilterTextBox
        oFiltre.Dispose()
        Assert.True(oFiltre.IsDisposed)

        Dim oCombo As New VSComboBox
        oCombo.Dispose()
        Assert.True(oCombo.IsDisposed)
    End Sub

End Class
