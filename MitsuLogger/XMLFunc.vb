' Fills the form's list view from an XML file: each Request element under
' MitsubishiLogger/ECUItems becomes a row whose cells come from its attributes in document order,
' and its Logged attribute sets the row's check box. The column headers are added after the rows,
' so attribute order must match LogReference, Value, RequestID, Eval, Unit, Response, Notes.
Imports System.Xml
Module XMLFunc

    Private m_xmld As XmlDocument = New XmlDocument()
    Private lView As ListView = Mitsulogger.ListView1
    Public Sub Load(ByVal fname As String)
        m_xmld.Load(fname)
        sNodes("MitsubishiLogger/ECUItems/Request")
        lView.Columns.Add("LogReference").Name = "LogReference"
        lView.Columns.Add("Value").Name = "Value"
        lView.Columns.Add("RequestID").Name = "RequestID"
        lView.Columns.Add("Eval").Name = "Eval"
        lView.Columns.Add("Unit").Name = "Unit"
        lView.Columns.Add("Response").Name = "Response"
        lView.Columns.Add("Notes").Name = "Notes"
        lView.CheckBoxes = True

    End Sub

    Sub sNodes(ByVal StartNode As String)
        Try

            Dim nodeList As XmlNodeList
            Dim i As Integer
            Dim tstr As String = ""

            nodeList = m_xmld.SelectNodes(StartNode)

            For Each tnod As XmlNode In nodeList
                tstr = tstr + tnod.Name + vbNewLine
                For i = 0 To tnod.Attributes.Count - 1
                    Dim attrName As Object = tnod.Attributes.Item(i).Name
                    Dim attrV As Object = tnod.Attributes.Item(i).Value
                    If attrName = "Logged" Then
                        If LCase(CStr(attrV)) = "y" Then lView.Items(lView.Items.Count - 1).Checked = True
                    Else
                        ' An attribute in first position starts a new row named by its value and
                        ' adds a "0" placeholder for the Value column; later attributes append
                        ' cells to the newest row.
                        If i = 0 Then
                            lView.Items.Add(attrV)
                            lView.Items(lView.Items.Count - 1).Name = attrV
                            lView.Items(lView.Items.Count - 1).SubItems.Add("0")
                        Else
                            lView.Items(lView.Items.Count - 1).SubItems.Add(attrV)
                        End If
                    End If
                    tstr = tstr + vbTab & attrName & " = " & attrV & vbNewLine
                Next
            Next
        Catch e As Exception
            ' An error is printed to the console and stops processing of the remaining nodes.
            Console.Write(e.ToString)
        End Try

    End Sub

End Module
