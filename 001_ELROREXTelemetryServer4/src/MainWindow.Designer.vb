<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainWindow
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
        Me.LBL_status = New System.Windows.Forms.Label()
        Me.LB_IPs = New System.Windows.Forms.ListBox()
        Me.CMD_reinstall = New System.Windows.Forms.Button()
        Me.NI_telemetry = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMD_close = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMD_uninstall = New System.Windows.Forms.Button()
        Me.TIM_refresh = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LBL_ets_state = New System.Windows.Forms.Label()
        Me.LBL_omsi_state = New System.Windows.Forms.Label()
        Me.LBL_fs_state = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBL_status
        '
        resources.ApplyResources(Me.LBL_status, "LBL_status")
        Me.LBL_status.ForeColor = System.Drawing.Color.Red
        Me.LBL_status.Name = "LBL_status"
        '
        'LB_IPs
        '
        resources.ApplyResources(Me.LB_IPs, "LB_IPs")
        Me.LB_IPs.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.LB_IPs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LB_IPs.ForeColor = System.Drawing.Color.White
        Me.LB_IPs.FormattingEnabled = True
        Me.LB_IPs.Name = "LB_IPs"
        '
        'CMD_reinstall
        '
        resources.ApplyResources(Me.CMD_reinstall, "CMD_reinstall")
        Me.CMD_reinstall.Name = "CMD_reinstall"
        Me.CMD_reinstall.UseVisualStyleBackColor = True
        '
        'NI_telemetry
        '
        resources.ApplyResources(Me.NI_telemetry, "NI_telemetry")
        Me.NI_telemetry.ContextMenuStrip = Me.ContextMenuStrip1
        '
        'ContextMenuStrip1
        '
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMD_close})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'CMD_close
        '
        resources.ApplyResources(Me.CMD_close, "CMD_close")
        Me.CMD_close.Name = "CMD_close"
        '
        'CMD_uninstall
        '
        resources.ApplyResources(Me.CMD_uninstall, "CMD_uninstall")
        Me.CMD_uninstall.Name = "CMD_uninstall"
        Me.CMD_uninstall.UseVisualStyleBackColor = True
        '
        'TIM_refresh
        '
        Me.TIM_refresh.Interval = 5000
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'LBL_ets_state
        '
        resources.ApplyResources(Me.LBL_ets_state, "LBL_ets_state")
        Me.LBL_ets_state.ForeColor = System.Drawing.Color.Red
        Me.LBL_ets_state.Name = "LBL_ets_state"
        '
        'LBL_omsi_state
        '
        resources.ApplyResources(Me.LBL_omsi_state, "LBL_omsi_state")
        Me.LBL_omsi_state.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBL_omsi_state.ForeColor = System.Drawing.Color.Red
        Me.LBL_omsi_state.Name = "LBL_omsi_state"
        '
        'LBL_fs_state
        '
        resources.ApplyResources(Me.LBL_fs_state, "LBL_fs_state")
        Me.LBL_fs_state.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBL_fs_state.ForeColor = System.Drawing.Color.Red
        Me.LBL_fs_state.Name = "LBL_fs_state"
        '
        'MainWindow
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.Controls.Add(Me.LBL_fs_state)
        Me.Controls.Add(Me.LBL_omsi_state)
        Me.Controls.Add(Me.LBL_ets_state)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CMD_uninstall)
        Me.Controls.Add(Me.CMD_reinstall)
        Me.Controls.Add(Me.LB_IPs)
        Me.Controls.Add(Me.LBL_status)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainWindow"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBL_status As Label
    Friend WithEvents LB_IPs As ListBox
    Friend WithEvents CMD_reinstall As Button
    Friend WithEvents NI_telemetry As NotifyIcon
    Friend WithEvents CMD_uninstall As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CMD_close As ToolStripMenuItem
    Friend WithEvents TIM_refresh As Timer
    Friend WithEvents Label1 As Label
    Friend WithEvents LBL_ets_state As Label
    Friend WithEvents LBL_omsi_state As Label
    Friend WithEvents LBL_fs_state As Label
End Class
