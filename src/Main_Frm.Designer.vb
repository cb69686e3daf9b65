<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Main_Frm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Frm))
        Me.Tools_Pnl = New System.Windows.Forms.Panel()
        Me.Refresh_Pik = New System.Windows.Forms.PictureBox()
        Me.Home_Pik = New System.Windows.Forms.PictureBox()
        Me.Footer_index_Txt = New System.Windows.Forms.TextBox()
        Me.Header_index_Txt = New System.Windows.Forms.TextBox()
        Me.BestTime_Chk = New System.Windows.Forms.CheckBox()
        Me.Date_Chk = New System.Windows.Forms.CheckBox()
        Me.Asc_Chk = New System.Windows.Forms.CheckBox()
        Me.Desc_Chk = New System.Windows.Forms.CheckBox()
        Me.Header_stats_b_Txt = New System.Windows.Forms.TextBox()
        Me.tel_track_lbl = New System.Windows.Forms.TextBox()
        Me.Body_Txt = New System.Windows.Forms.TextBox()
        Me.Header_stats_a_Txt = New System.Windows.Forms.TextBox()
        Me.Footer_stats_Txt = New System.Windows.Forms.TextBox()
        Me.Wbrows_Wb = New System.Windows.Forms.WebBrowser()
        Me.Tools_Pnl.SuspendLayout()
        CType(Me.Refresh_Pik, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Home_Pik, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Tools_Pnl
        '
        Me.Tools_Pnl.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.Tools_Pnl.Controls.Add(Me.Refresh_Pik)
        Me.Tools_Pnl.Controls.Add(Me.Home_Pik)
        Me.Tools_Pnl.Controls.Add(Me.Footer_index_Txt)
        Me.Tools_Pnl.Controls.Add(Me.Header_index_Txt)
        Me.Tools_Pnl.Controls.Add(Me.BestTime_Chk)
        Me.Tools_Pnl.Controls.Add(Me.Date_Chk)
        Me.Tools_Pnl.Controls.Add(Me.Asc_Chk)
        Me.Tools_Pnl.Controls.Add(Me.Desc_Chk)
        Me.Tools_Pnl.Controls.Add(Me.Header_stats_b_Txt)
        Me.Tools_Pnl.Controls.Add(Me.tel_track_lbl)
        Me.Tools_Pnl.Controls.Add(Me.Body_Txt)
        Me.Tools_Pnl.Controls.Add(Me.Header_stats_a_Txt)
        Me.Tools_Pnl.Controls.Add(Me.Footer_stats_Txt)
        Me.Tools_Pnl.Dock = System.Windows.Forms.DockStyle.Top
        Me.Tools_Pnl.Location = New System.Drawing.Point(0, 0)
        Me.Tools_Pnl.Name = "Tools_Pnl"
        Me.Tools_Pnl.Size = New System.Drawing.Size(1284, 46)
        Me.Tools_Pnl.TabIndex = 0
        '
        'Refresh_Pik
        '
        Me.Refresh_Pik.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Refresh_Pik.Image = My.Resources.Resources.refreshimg_1
        Me.Refresh_Pik.Location = New System.Drawing.Point(53, 3)
        Me.Refresh_Pik.Name = "Refresh_Pik"
        Me.Refresh_Pik.Size = New System.Drawing.Size(40, 40)
        Me.Refresh_Pik.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Refresh_Pik.TabIndex = 37
        Me.Refresh_Pik.TabStop = False
        Me.Refresh_Pik.Visible = False
        '
        'Home_Pik
        '
        Me.Home_Pik.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Home_Pik.Image = My.Resources.Resources.home_1
        Me.Home_Pik.Location = New System.Drawing.Point(7, 3)
        Me.Home_Pik.Name = "Home_Pik"
        Me.Home_Pik.Size = New System.Drawing.Size(40, 40)
        Me.Home_Pik.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Home_Pik.TabIndex = 36
        Me.Home_Pik.TabStop = False
        Me.Home_Pik.Visible = False
        '
        'Footer_index_Txt
        '
        Me.Footer_index_Txt.Location = New System.Drawing.Point(916, 30)
        Me.Footer_index_Txt.Multiline = True
        Me.Footer_index_Txt.Name = "Footer_index_Txt"
        Me.Footer_index_Txt.Size = New System.Drawing.Size(10, 10)
        Me.Footer_index_Txt.TabIndex = 35
        Me.Footer_index_Txt.Visible = False
        '
        'Header_index_Txt
        '
        Me.Header_index_Txt.Location = New System.Drawing.Point(900, 30)
        Me.Header_index_Txt.Multiline = True
        Me.Header_index_Txt.Name = "Header_index_Txt"
        Me.Header_index_Txt.Size = New System.Drawing.Size(10, 10)
        Me.Header_index_Txt.TabIndex = 34
        Me.Header_index_Txt.Text = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Header_index_Txt.Visible = False
        '
        'BestTime_Chk
        '
        Me.BestTime_Chk.AutoSize = True
        Me.BestTime_Chk.Checked = True
        Me.BestTime_Chk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.BestTime_Chk.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BestTime_Chk.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.BestTime_Chk.Location = New System.Drawing.Point(220, 12)
        Me.BestTime_Chk.Name = "BestTime_Chk"
        Me.BestTime_Chk.Size = New System.Drawing.Size(92, 20)
        Me.BestTime_Chk.TabIndex = 33
        Me.BestTime_Chk.Text = "Best Time"
        Me.BestTime_Chk.UseVisualStyleBackColor = True
        '
        'Date_Chk
        '
        Me.Date_Chk.AutoSize = True
        Me.Date_Chk.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Date_Chk.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.Date_Chk.Location = New System.Drawing.Point(320, 12)
        Me.Date_Chk.Name = "Date_Chk"
        Me.Date_Chk.Size = New System.Drawing.Size(58, 20)
        Me.Date_Chk.TabIndex = 32
        Me.Date_Chk.Text = "Date"
        Me.Date_Chk.UseVisualStyleBackColor = True
        '
        'Asc_Chk
        '
        Me.Asc_Chk.AutoSize = True
        Me.Asc_Chk.Checked = True
        Me.Asc_Chk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Asc_Chk.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Asc_Chk.ForeColor = System.Drawing.Color.Yellow
        Me.Asc_Chk.Location = New System.Drawing.Point(12, 12)
        Me.Asc_Chk.Name = "Asc_Chk"
        Me.Asc_Chk.Size = New System.Drawing.Size(94, 20)
        Me.Asc_Chk.TabIndex = 31
        Me.Asc_Chk.Text = "Ascending"
        Me.Asc_Chk.UseVisualStyleBackColor = True
        '
        'Desc_Chk
        '
        Me.Desc_Chk.AutoSize = True
        Me.Desc_Chk.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Desc_Chk.ForeColor = System.Drawing.Color.Yellow
        Me.Desc_Chk.Location = New System.Drawing.Point(112, 12)
        Me.Desc_Chk.Name = "Desc_Chk"
        Me.Desc_Chk.Size = New System.Drawing.Size(102, 20)
        Me.Desc_Chk.TabIndex = 30
        Me.Desc_Chk.Text = "Descending"
        Me.Desc_Chk.UseVisualStyleBackColor = True
        '
        'Header_stats_b_Txt
        '
        Me.Header_stats_b_Txt.Location = New System.Drawing.Point(916, 12)
        Me.Header_stats_b_Txt.Multiline = True
        Me.Header_stats_b_Txt.Name = "Header_stats_b_Txt"
        Me.Header_stats_b_Txt.Size = New System.Drawing.Size(10, 10)
        Me.Header_stats_b_Txt.TabIndex = 29
        Me.Header_stats_b_Txt.Visible = False
        '
        'tel_track_lbl
        '
        Me.tel_track_lbl.Location = New System.Drawing.Point(851, 12)
        Me.tel_track_lbl.Name = "tel_track_lbl"
        Me.tel_track_lbl.Size = New System.Drawing.Size(34, 20)
        Me.tel_track_lbl.TabIndex = 28
        Me.tel_track_lbl.Text = "ks_barcelona"
        Me.tel_track_lbl.Visible = False
        '
        'Body_Txt
        '
        Me.Body_Txt.Location = New System.Drawing.Point(964, 12)
        Me.Body_Txt.Multiline = True
        Me.Body_Txt.Name = "Body_Txt"
        Me.Body_Txt.Size = New System.Drawing.Size(10, 10)
        Me.Body_Txt.TabIndex = 26
        Me.Body_Txt.Visible = False
        '
        'Header_stats_a_Txt
        '
        Me.Header_stats_a_Txt.Location = New System.Drawing.Point(900, 12)
        Me.Header_stats_a_Txt.Multiline = True
        Me.Header_stats_a_Txt.Name = "Header_stats_a_Txt"
        Me.Header_stats_a_Txt.Size = New System.Drawing.Size(10, 10)
        Me.Header_stats_a_Txt.TabIndex = 24
        Me.Header_stats_a_Txt.Text = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Header_stats_a_Txt.Visible = False
        '
        'Footer_stats_Txt
        '
        Me.Footer_stats_Txt.Location = New System.Drawing.Point(932, 12)
        Me.Footer_stats_Txt.Multiline = True
        Me.Footer_stats_Txt.Name = "Footer_stats_Txt"
        Me.Footer_stats_Txt.Size = New System.Drawing.Size(10, 10)
        Me.Footer_stats_Txt.TabIndex = 25
        Me.Footer_stats_Txt.Visible = False
        '
        'Wbrows_Wb
        '
        Me.Wbrows_Wb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Wbrows_Wb.Location = New System.Drawing.Point(0, 46)
        Me.Wbrows_Wb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Wbrows_Wb.Name = "Wbrows_Wb"
        Me.Wbrows_Wb.Size = New System.Drawing.Size(1284, 615)
        Me.Wbrows_Wb.TabIndex = 1
        '
        'Main_Frm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1284, 661)
        Me.Controls.Add(Me.Wbrows_Wb)
        Me.Controls.Add(Me.Tools_Pnl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main_Frm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "acCoach Statistics"
        Me.Tools_Pnl.ResumeLayout(False)
        Me.Tools_Pnl.PerformLayout()
        CType(Me.Refresh_Pik, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Home_Pik, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Tools_Pnl As Panel
    Friend WithEvents Wbrows_Wb As WebBrowser
    Friend WithEvents Body_Txt As TextBox
    Friend WithEvents Header_stats_a_Txt As TextBox
    Friend WithEvents Footer_stats_Txt As TextBox
    Friend WithEvents tel_track_lbl As TextBox
    Friend WithEvents Header_stats_b_Txt As TextBox
    Friend WithEvents Asc_Chk As CheckBox
    Friend WithEvents Desc_Chk As CheckBox
    Friend WithEvents BestTime_Chk As CheckBox
    Friend WithEvents Date_Chk As CheckBox
    Friend WithEvents Footer_index_Txt As TextBox
    Friend WithEvents Header_index_Txt As TextBox
    Friend WithEvents Refresh_Pik As PictureBox
    Friend WithEvents Home_Pik As PictureBox
End Class
