' Builds a menu item tied to one command of a database class by index, with the command's name as
' its caption. Clicking runs that command only if CanExecute approves.
Imports System
Imports System.Windows.Forms

Imports Interop.cyriRo

Public Class DbClassToolStripMenuItem
    Inherits ToolStripMenuItem
    Private mDbClass As Interop.cyriRo.DBDatabaseClass
    Private mIndex As Integer
    Public Sub New(ByVal dbClass As Interop.cyriRo.DBDatabaseClass, ByVal index As Integer)
        MyBase.New()
        mIndex = index
        mDbClass = dbClass
        Me.Text = dbClass.Command(index).Name
    End Sub

    Private Sub DataMenuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        If mDbClass.Command(mIndex).CanExecute(Nothing) Then
            mDbClass.Command(mIndex).Execute(Nothing)
        End If
    End Sub

    Private Sub InitializeComponent()

    End Sub
End Class
