' Stand-in for ClickOnce (System.Deployment.Application): Mono's System.Deployment is empty. Only
' the members the program calls. A program started here is not deployed by ClickOnce, so
' IsNetworkDeployed is False and CurrentDeployment throws, as it does for such a program; no
' ApplicationDeployment object can therefore exist.
Imports System.ComponentModel

Namespace System.Deployment.Application

    Public Class InvalidDeploymentException
        Inherits SystemException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class CheckForUpdateCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private Sub New()
            MyBase.New(Nothing, False, Nothing)
        End Sub

        Public ReadOnly Property UpdateAvailable As Boolean
    End Class

    Public Class DeploymentProgressChangedEventArgs
        Inherits ProgressChangedEventArgs

        Private Sub New()
            MyBase.New(0, Nothing)
        End Sub

        Public ReadOnly Property BytesCompleted As Long
        Public ReadOnly Property BytesTotal As Long
    End Class

    Public NotInheritable Class ApplicationDeployment
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property IsNetworkDeployed As Boolean
            Get
                Return False
            End Get
        End Property

        Public Shared ReadOnly Property CurrentDeployment As ApplicationDeployment
            Get
                Throw New InvalidDeploymentException("Application identity is not set.")
            End Get
        End Property

        Public ReadOnly Property CurrentVersion As Version

        Public Event CheckForUpdateCompleted(ByVal sender As Object, ByVal e As CheckForUpdateCompletedEventArgs)
        Public Event CheckForUpdateProgressChanged(ByVal sender As Object, ByVal e As DeploymentProgressChangedEventArgs)
        Public Event UpdateCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

        Public Sub CheckForUpdateAsync()
        End Sub

        Public Sub CheckForUpdateAsyncCancel()
        End Sub

        Public Sub UpdateAsync()
        End Sub
    End Class
End Namespace
