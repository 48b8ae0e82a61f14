''' <summary>
''' A program's command line, read as switches written "-Name" or "-Name=value", and the one
''' argument that is not a switch, the file to work on. Switch names are matched without regard
''' to case.
''' </summary>
Public Class CommandLineArgs

    Private ReadOnly Switches As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(RawArgs() As String)
        For Each Arg As String In RawArgs
            If Not Arg.StartsWith("-") Then
                ' The first argument that is not a switch is the input file.
                If InputFile = String.Empty Then InputFile = Arg
                Continue For
            End If
            Dim Equals As Integer = Arg.IndexOf("="c)
            If Equals < 0 Then
                Switches(Arg.Substring(1)) = String.Empty
            Else
                Switches(Arg.Substring(1, Equals - 1)) = Arg.Substring(Equals + 1)
            End If
        Next
    End Sub

    ''' <summary>The argument that is not a switch, or String.Empty.</summary>
    Public ReadOnly Property InputFile As String = String.Empty

    ''' <summary>Whether the switch was given, with or without a value.</summary>
    Public Function Has(Name As String) As Boolean
        Return Switches.ContainsKey(Name)
    End Function

    ''' <summary>The text after "=" in the switch, or String.Empty.</summary>
    Default Public ReadOnly Property Item(Name As String) As String
        Get
            Dim Found As String = String.Empty
            Switches.TryGetValue(Name, Found)
            Return If(Found, String.Empty)
        End Get
    End Property

    ''' <summary>The switch's value as a whole number, or DefaultValue when it isn't one.</summary>
    Public Function IntValue(Name As String, DefaultValue As Integer) As Integer
        Dim Result As Integer
        Return If(Integer.TryParse(Me(Name), Result), Result, DefaultValue)
    End Function

    Public ReadOnly Property OutputFile As String
        Get
            Return Me("Output")
        End Get
    End Property

    Public ReadOnly Property HelpRequested As Boolean
        Get
            Return Has("Help") OrElse Has("?")
        End Get
    End Property

End Class
