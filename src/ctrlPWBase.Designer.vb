Partial Class ctrlPWBase
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not Me.components Is Nothing Then
                Me.components.Dispose()
            End If
            m_PWBase = Nothing
            m_PWBaseDesc = Nothing
            m_PWBaseInfo = Nothing
        End If

        MyBase.Dispose(disposing)
    End Sub

    'Component-Designer erfordert diese Variable.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Component Designer erforderlich.
    'Das Bearbeiten ist mit dem Component Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ctrlPWBase
        '
        MyBase.Name = "ctrlPWBase"
        Me.ResumeLayout(False)

    End Sub

End Class
