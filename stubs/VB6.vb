' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which is not to
' be had here: the members that mdUtils and frmAbout call.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Module ItemDataSupport
        ' The data set for an item lives as long as the item itself.
        Private ReadOnly itemData As New ConditionalWeakTable(Of Object, Object)

        Public Sub SetItemData(ByVal list As ComboBox, ByVal index As Integer, ByVal data As Integer)
            Dim item As Object = list.Items(index)
            itemData.Remove(item)
            itemData.Add(item, data)
        End Sub
    End Module

    ' A control array of labels, held by the form's component container.
    Public Class LabelArray
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
