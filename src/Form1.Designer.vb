<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.NDrawingDocument1 = New Nevron.Diagram.NDrawingDocument()
        Me.NDrawingView1 = New Nevron.Diagram.WinForm.NDrawingView()
        Me.panAndZoomControl = New Nevron.Diagram.WinForm.NPanAndZoomControl()
        Me.SuspendLayout()
        '
        'NDrawingDocument1
        '
        Me.NDrawingDocument1.DesignTimeState = CType(resources.GetObject("NDrawingDocument1.DesignTimeState"), Nevron.Diagram.NBinaryState)
        '
        'NDrawingView1
        '
        Me.NDrawingView1.AllowDrop = True
        Me.NDrawingView1.DesignTimeState = CType(resources.GetObject("NDrawingView1.DesignTimeState"), Nevron.Diagram.NBinaryState)
        Me.NDrawingView1.Document = Nothing
        Me.NDrawingView1.Location = New System.Drawing.Point(325, 12)
        Me.NDrawingView1.Name = "NDrawingView1"
        Me.NDrawingView1.Size = New System.Drawing.Size(876, 804)
        Me.NDrawingView1.TabIndex = 0
        Me.NDrawingView1.Text = "NDrawingView1"
        '
        'panAndZoomControl
        '
        Me.panAndZoomControl.LargeZoomChangeFactor = 10UI
        Me.panAndZoomControl.Location = New System.Drawing.Point(12, 12)
        Me.panAndZoomControl.MasterView = Nothing
        Me.panAndZoomControl.Name = "panAndZoomControl"
        Me.panAndZoomControl.Size = New System.Drawing.Size(307, 262)
        Me.panAndZoomControl.TabIndex = 1
        Me.panAndZoomControl.Text = "NPanAndZoomControl1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1213, 828)
        Me.Controls.Add(Me.panAndZoomControl)
        Me.Controls.Add(Me.NDrawingView1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NDrawingDocument1 As Nevron.Diagram.NDrawingDocument
    Friend WithEvents NDrawingView1 As Nevron.Diagram.WinForm.NDrawingView
    Friend WithEvents panAndZoomControl As Nevron.Diagram.WinForm.NPanAndZoomControl
End Class
