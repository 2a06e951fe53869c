' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which is not to
' be had here: only the members that frmMain calls.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        ' The number that SetItemData keeps with each list item, the item itself being the key.
        Private ReadOnly itemNumbers As New ConditionalWeakTable(Of Object, Object)

        ''' <summary>
        ''' Twips to pixels at the screen's vertical resolution: 1440 twips make an inch.
        ''' </summary>
        Public Function TwipsToPixelsY(ByVal y As Double) As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return y * g.DpiY / 1440
            End Using
        End Function

        Public Sub SetItemData(ByVal lst As ListBox, ByVal index As Integer, ByVal data As Integer)
            itemNumbers.Remove(lst.Items(index))
            itemNumbers.Add(lst.Items(index), data)
        End Sub

        Public Function GetItemData(ByVal lst As ListBox, ByVal index As Integer) As Integer
            Dim data As Object = Nothing
            If itemNumbers.TryGetValue(lst.Items(index), data) Then Return CInt(data)
            Return 0
        End Function

        Public Function GetItemString(ByVal lst As ListBox, ByVal index As Integer) As String
            Return lst.GetItemText(lst.Items(index))
        End Function

        ''' <summary>
        ''' The program's own file name without its extension: the name its process goes by.
        ''' </summary>
        Public Function GetEXEName() As String
            Return Process.GetCurrentProcess().ProcessName
        End Function
    End Module

End Namespace
