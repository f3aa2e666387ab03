' Replacement for WPF's Microsoft.Win32.SaveFileDialog (PresentationFramework), which Mono does not
' have. It hands on to the Windows Forms SaveFileDialog and answers ShowDialog as WPF does, with a
' nullable Boolean.
Namespace Microsoft.Win32
    Public Class SaveFileDialog
        Private ReadOnly m_Dialog As New System.Windows.Forms.SaveFileDialog

        Public Property AddExtension As Boolean
            Get
                Return m_Dialog.AddExtension
            End Get
            Set(value As Boolean)
                m_Dialog.AddExtension = value
            End Set
        End Property

        Public Property CheckFileExists As Boolean
            Get
                Return m_Dialog.CheckFileExists
            End Get
            Set(value As Boolean)
                m_Dialog.CheckFileExists = value
            End Set
        End Property

        Public Property DefaultExt As String
            Get
                Return m_Dialog.DefaultExt
            End Get
            Set(value As String)
                m_Dialog.DefaultExt = value
            End Set
        End Property

        Public Property Filter As String
            Get
                Return m_Dialog.Filter
            End Get
            Set(value As String)
                m_Dialog.Filter = value
            End Set
        End Property

        Public Property FileName As String
            Get
                Return m_Dialog.FileName
            End Get
            Set(value As String)
                m_Dialog.FileName = value
            End Set
        End Property

        Public Function ShowDialog() As Boolean?
            Return m_Dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK
        End Function
    End Class
End Namespace
