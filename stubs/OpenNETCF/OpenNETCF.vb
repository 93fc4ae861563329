' Stand-in for the OpenNETCF handheld library, which no registry serves: only the members that
' fWXP calls, each handing on to System.Windows.Forms.Application and System.Threading.Thread.

Namespace OpenNETCF.Windows.Forms
    Public NotInheritable Class Application2
        Public Shared Sub DoEvents()
            System.Windows.Forms.Application.DoEvents()
        End Sub

        Public Shared ReadOnly Property ExecutablePath() As String
            Get
                Return System.Windows.Forms.Application.ExecutablePath
            End Get
        End Property
    End Class
End Namespace

Namespace OpenNETCF.Threading
    Public Class Thread2
        Private _thread As System.Threading.Thread

        Public Sub New(ByVal start As System.Threading.ThreadStart)
            _thread = New System.Threading.Thread(start)
        End Sub

        Public Sub Start()
            _thread.Start()
        End Sub

        Public ReadOnly Property IsAlive() As Boolean
            Get
                Return _thread.IsAlive
            End Get
        End Property
    End Class
End Namespace
