Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The files that the program was started with: its command-line arguments, in order.
        ''' </summary>
        Public ReadOnly Property StartUpFileNames As ObjectModel.ReadOnlyCollection(Of String)
            Get
                Return CommandLineArgs
            End Get
        End Property
    End Class
End Namespace
