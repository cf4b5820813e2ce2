Partial Public Class plistDocument

    ''' <summary>
    ''' Reads a text plist: InnerXML is the whole file, Title what stands before the plist element
    ''' (XML declaration and DOCTYPE), DocumentElement the element inside it.
    ''' </summary>
    Public Sub Load(ByVal file As [String])
        m_InnerXML = System.IO.File.ReadAllText(file)
        Dim start As Integer = m_InnerXML.IndexOf("<plist", StringComparison.OrdinalIgnoreCase)
        If start < 0 Then Throw New FormatException(file & " is not a text plist.")
        m_Title = m_InnerXML.Substring(0, start).Trim()
        Dim body As Integer = m_InnerXML.IndexOf(">"c, start) + 1
        Dim finish As Integer = m_InnerXML.LastIndexOf("</plist>", StringComparison.OrdinalIgnoreCase)
        If finish < body Then finish = m_InnerXML.Length
        m_DocumentElement = New plistNode(m_InnerXML.Substring(body, finish - body).Trim())
    End Sub

End Class
