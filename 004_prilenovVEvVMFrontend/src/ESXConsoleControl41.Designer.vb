<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESXConsoleControl41
    Inherits ESXConsoleControlBase

    ''' <summary>
    ''' dispose
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not (components Is Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' required method for designer
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'ESX41ConsoleControl
        '
        Me.SuspendLayout()
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ESX41ConsoleControl"
        Me.ResumeLayout(False)

    End Sub

End Class
