Partial Class Config_Port
    Inherits System.Windows.Forms.Form
    
    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textPuertoCOD1 = New System.Windows.Forms.TextBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textPuertoCOD2 = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.textPuertoCOD3 = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.textPuertoLFS = New System.Windows.Forms.TextBox()
        Me.SuspendLayout
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(24, 36)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(141, 20)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Dirt Rally, F1 2012, F1 2013"
        '
        'label2
        '
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label2.Location = New System.Drawing.Point(202, 15)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(47, 15)
        Me.label2.TabIndex = 1
        Me.label2.Text = "PORT"
        '
        'textPuertoCOD1
        '
        Me.textPuertoCOD1.Location = New System.Drawing.Point(171, 33)
        Me.textPuertoCOD1.Name = "textPuertoCOD1"
        Me.textPuertoCOD1.Size = New System.Drawing.Size(100, 20)
        Me.textPuertoCOD1.TabIndex = 2
        Me.textPuertoCOD1.Text = "20777"
        Me.textPuertoCOD1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(110, 175)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(75, 23)
        Me.button1.TabIndex = 3
        Me.button1.Text = "SAVE"
        Me.button1.UseVisualStyleBackColor = true
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(24, 63)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(141, 19)
        Me.label3.TabIndex = 4
        Me.label3.Text = "F1 2016, F1 2017"
        '
        'textPuertoCOD2
        '
        Me.textPuertoCOD2.Location = New System.Drawing.Point(171, 60)
        Me.textPuertoCOD2.Name = "textPuertoCOD2"
        Me.textPuertoCOD2.Size = New System.Drawing.Size(100, 20)
        Me.textPuertoCOD2.TabIndex = 5
        Me.textPuertoCOD2.Text = "20778"
        Me.textPuertoCOD2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(24, 90)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(100, 16)
        Me.label4.TabIndex = 6
        Me.label4.Text = "F1 2018, F1 2019"
        '
        'textPuertoCOD3
        '
        Me.textPuertoCOD3.Location = New System.Drawing.Point(171, 87)
        Me.textPuertoCOD3.Name = "textPuertoCOD3"
        Me.textPuertoCOD3.Size = New System.Drawing.Size(100, 20)
        Me.textPuertoCOD3.TabIndex = 7
        Me.textPuertoCOD3.Text = "20779"
        Me.textPuertoCOD3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(24, 117)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(100, 16)
        Me.label5.TabIndex = 8
        Me.label5.Text = "Live For Speed"
        '
        'textPuertoLFS
        '
        Me.textPuertoLFS.Location = New System.Drawing.Point(171, 114)
        Me.textPuertoLFS.Name = "textPuertoLFS"
        Me.textPuertoLFS.Size = New System.Drawing.Size(100, 20)
        Me.textPuertoLFS.TabIndex = 9
        Me.textPuertoLFS.Text = "4124"
        Me.textPuertoLFS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Config_Port
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 210)
        Me.Controls.Add(Me.textPuertoLFS)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.textPuertoCOD3)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.textPuertoCOD2)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.textPuertoCOD1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Name = "Config_Port"
        Me.Text = "Config Ports"
        Me.ResumeLayout(false)
        Me.PerformLayout
    End Sub
    Private textPuertoCOD2 As System.Windows.Forms.TextBox
    Private label3 As System.Windows.Forms.Label
    Private button1 As System.Windows.Forms.Button
    Private textPuertoCOD1 As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private label1 As System.Windows.Forms.Label
    Private textPuertoLFS As System.Windows.Forms.TextBox
    Private label5 As System.Windows.Forms.Label
    Private textPuertoCOD3 As System.Windows.Forms.TextBox
    Private label4 As System.Windows.Forms.Label
End Class
