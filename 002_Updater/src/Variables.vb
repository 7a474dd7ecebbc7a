' Program-wide shared state: neutral English and French cultures, a ResourceManager left Nothing
' until assigned, and Mode_Silence, which defaults to False.
Imports System.Globalization
Imports System.Resources

Public Module Variables
    Public EnglishCulture As New CultureInfo("en")
    Public FrenchCulture As New CultureInfo("fr")
    Public RM As ResourceManager = Nothing
    Public Mode_Silence As Boolean
End Module
