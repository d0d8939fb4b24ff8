''' <summary>
''' Asks for the date range of the tax repair. FechaDesde and FechaHasta give the chosen days once
''' the dialog returns OK.
''' </summary>
Public Class frmFechas
    Inherits System.Windows.Forms.Form

    Friend WithEvents dtpDesde As New DateTimePicker
    Friend WithEvents dtpHasta As New DateTimePicker
    Friend WithEvents cmdAceptar As New Button
    Friend WithEvents cmdCancelar As New Button

    Public Sub New()
        Me.Text = "Fechas"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New System.Drawing.Size(300, 130)
        Me.StartPosition = FormStartPosition.CenterParent
        Dim lblDesde As New Label With {.Text = "Desde", .Location = New System.Drawing.Point(12, 15), .AutoSize = True}
        Dim lblHasta As New Label With {.Text = "Hasta", .Location = New System.Drawing.Point(12, 50), .AutoSize = True}
        dtpDesde.Format = DateTimePickerFormat.Short
        dtpDesde.Location = New System.Drawing.Point(80, 12)
        dtpHasta.Format = DateTimePickerFormat.Short
        dtpHasta.Location = New System.Drawing.Point(80, 47)
        cmdAceptar.Text = "Aceptar"
        cmdAceptar.DialogResult = DialogResult.OK
        cmdAceptar.Location = New System.Drawing.Point(80, 90)
        cmdCancelar.Text = "Cancelar"
        cmdCancelar.DialogResult = DialogResult.Cancel
        cmdCancelar.Location = New System.Drawing.Point(180, 90)
        Me.AcceptButton = cmdAceptar
        Me.CancelButton = cmdCancelar
        Me.Controls.AddRange(New Control() {lblDesde, lblHasta, dtpDesde, dtpHasta, cmdAceptar, cmdCancelar})
    End Sub

    ''' <summary>
    ''' First day of the range.
    ''' </summary>
    Public ReadOnly Property FechaDesde As Date
        Get
            Return dtpDesde.Value.Date
        End Get
    End Property

    ''' <summary>
    ''' Last day of the range.
    ''' </summary>
    Public ReadOnly Property FechaHasta As Date
        Get
            Return dtpHasta.Value.Date
        End Get
    End Property

End Class
