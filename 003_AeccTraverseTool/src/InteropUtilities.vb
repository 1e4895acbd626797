' Gives shared access to the AutoCAD and Civil 3D land COM application objects, the active Civil
' 3D document and its database. Each property swallows any exception and returns Nothing. AeccApp
' re-initialises one shared application object from AutoCAD's COM application on every read.
Option Strict Off
Option Explicit On
Imports Autodesk.AutoCAD.ApplicationServices

Imports AeccLand = Autodesk.AECC.Interop.Land
Imports AeccLandUI = Autodesk.AECC.Interop.UiLand
Imports AcadApp = Autodesk.AutoCAD.Interop
Public Class InteropUtilities

    Private Shared mLandApp As AeccLandUI.AeccApplication = New AeccLandUI.AeccApplication

    Public Shared ReadOnly Property AcadApp() As AcadApp.IAcadApplication
        Get
            Try
                Return Application.AcadApplication
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property AeccApp() As AeccLandUI.IAeccApplication
        Get
            Try
                ' Init runs on each access, including the two made by InitCivil3D.
                mLandApp.Init(AcadApp)
                Return mLandApp
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property AeccDoc() As AeccLandUI.IAeccDocument
        Get
            Try
                Return AeccApp.ActiveDocument
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property AeccDb() As AeccLand.IAeccDatabase
        Get
            Try
                Return AeccApp.ActiveDocument.Database
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared Function InitCivil3D() As Boolean
        Try
            ' Or is used, not OrElse, so both properties are always read.
            If IsNothing(AeccDoc) Or IsNothing(AeccDb) Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
