Imports System.ComponentModel
Imports Microsoft.Win32

''' <summary>
''' An application's settings, kept in the current user's registry under
''' HKEY_CURRENT_USER\Software\Company\App. The key is created when missing and closed by Dispose.
''' </summary>
Public Class SystemRegistry
    Implements IDisposable

    Private ReadOnly AppKeyPath As String
    Private AppKey As RegistryKey

    Public Sub New(App As String, Company As String)
        AppKeyPath = $"Software\{Company}\{App}"
        AppKey = Registry.CurrentUser.CreateSubKey(AppKeyPath)
    End Sub

    ''' <summary>The value as text, or String.Empty when there is none.</summary>
    Public Property Value(Name As String) As String
        Get
            Return If(AppKey.GetValue(Name)?.ToString, String.Empty)
        End Get
        Set(Text As String)
            AppKey.SetValue(Name, Text)
        End Set
    End Property

    Public Function IntValue(Name As String, DefaultValue As Integer) As Integer
        Dim Result As Integer
        Return If(Integer.TryParse(Value(Name), Result), Result, DefaultValue)
    End Function

    ' A Boolean is kept as the whole number 1 or 0.
    Public Function BoolValue(Name As String, DefaultValue As Boolean) As Boolean
        Return IntValue(Name, If(DefaultValue, 1, 0)) <> 0
    End Function

    ' A color is kept as its name, or as #RRGGBB when it has none.
    Public Function ColorValue(Name As String, DefaultValue As Color) As Color
        Try
            Dim Stored As Color = ColorTranslator.FromHtml(Value(Name))
            Return If(Stored.IsEmpty, DefaultValue, Stored)
        Catch Found As Exception
            Return DefaultValue
        End Try
    End Function

    ' A font is kept as its family, size and style, such as "Arial, 18pt, style=Bold".
    Public Function FontValue(Name As String, DefaultValue As Font) As Font
        Try
            Dim Stored As Font = CType(TypeDescriptor.GetConverter(GetType(Font)).ConvertFromInvariantString(Value(Name)), Font)
            Return If(Stored, DefaultValue)
        Catch Found As Exception
            Return DefaultValue
        End Try
    End Function

    Public Sub SetValue(Name As String, Number As Integer)
        AppKey.SetValue(Name, Number, RegistryValueKind.DWord)
    End Sub

    Public Sub SetValue(Name As String, Flag As Boolean)
        SetValue(Name, If(Flag, 1, 0))
    End Sub

    Public Sub SetValue(Name As String, Shade As Color)
        Value(Name) = ColorTranslator.ToHtml(Shade)
    End Sub

    Public Sub SetValue(Name As String, Face As Font)
        Value(Name) = TypeDescriptor.GetConverter(GetType(Font)).ConvertToInvariantString(Face)
    End Sub

    ''' <summary>Removes the app's key and everything in it.</summary>
    Public Sub DeleteApp()
        Dispose()
        Registry.CurrentUser.DeleteSubKeyTree(AppKeyPath, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AppKey?.Close()
        AppKey = Nothing
    End Sub

End Class
