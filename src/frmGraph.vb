''' <summary>
''' Shows one of the main form's five graph controls, picked by name, drawn and titled in this
''' window.
''' </summary>
Public Class frmGraph
    Dim graph As Graph
    Dim frm As Form1

    Public Sub New(ByVal tfrm As Form1, ByVal Gname As String)
        frm = tfrm
        If Gname = "Weight" Then
            graph = frm.graphWeight
        ElseIf Gname = "AC" Then
            graph = frm.graphAC
        ElseIf Gname = "FL" Then
            graph = frm.graphFL
        ElseIf Gname = "BPD" Then
            graph = frm.graphBPD
        ElseIf Gname = "HC" Then
            graph = frm.graphHC
        End If
        ' Any name other than the five above leaves graph as Nothing, so this call throws.
        graph.DrawGraph()
        InitializeComponent()
        Label1.Text = Gname
        Me.Controls.Add(graph)

    End Sub

End Class
