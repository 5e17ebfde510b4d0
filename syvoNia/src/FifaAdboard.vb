Imports syvoNia.Parser.XML_File
Imports System.Runtime.InteropServices

Public Class FifaAdboard

    Public Property ID As Integer
    Public Property GroupID As Integer
    Public Property TeamID As Integer
    Public Property InstallMode As Integer

    Public Property RX3File As New RX3File

    ''' <summary>
    ''' The size is fixed and does not depend on ID, GroupID, TeamID or install mode.
    ''' </summary>
    Public ReadOnly Property Size As Size ' All Adboards are of size 512x1024
        Get
            Return New Size(512, 1024)
        End Get
    End Property

    ''' <summary>
    ''' The members take the default values 0, 1 and 2 in declaration order, so Standard is 0.
    ''' </summary>
    Enum AdboardInstallModes
        Standard    ' Installs adboard to all stadiums, which are present in the database
        TeamGroup   ' Installs adboard specific to all Stadiums of teams in the respective team group
        SpecificTeam ' Installs adboard for specific stadium binded to the respective team
    End Enum
End Class
