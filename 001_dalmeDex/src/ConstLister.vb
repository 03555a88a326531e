Imports System.Xml

''' <summary>
''' Reads events.xml: for each routine and parameter, a description and the constants that fit.
''' A parameter entry may name a mode (port or pin) and a device; the first entry whose mode and
''' device fit sMode and sDevice is taken.
''' </summary>
Public Class ConstLister
    Public Structure ConstListUnit
        Dim ConstName As String
        Dim Description As String
    End Structure
    Public Structure ConstListType
        Dim MainDesc As String
        Dim ContList() As ConstListUnit
    End Structure

    Public sMode As String = "port"
    Public sDevice As String = ""
    Private Events As New XmlDocument

    Public Sub New(ByVal Source As IO.Stream)
        Events.Load(Source)
    End Sub

    ''' <summary>
    ''' An unknown routine gives an empty list and no description; a known routine with no entry
    ''' for the parameter gives no list at all.
    ''' </summary>
    Public Function GetConstList(ByVal Name As String, ByVal Parameter As Integer) As ConstListType
        Dim Result As ConstListType
        Result.MainDesc = ""
        Dim Routine As XmlElement = Nothing
        For Each Node As XmlElement In Events.SelectNodes("/events/routine")
            If Node.GetAttribute("name").ToLower = Name.ToLower Then Routine = Node
        Next
        If Routine Is Nothing Then
            Result.ContList = New ConstListUnit() {}
            Return Result
        End If
        For Each Param As XmlElement In Routine.SelectNodes("param")
            If Param.GetAttribute("index") <> Parameter.ToString Then Continue For
            If Param.HasAttribute("mode") AndAlso Param.GetAttribute("mode") <> sMode Then Continue For
            If Param.HasAttribute("device") AndAlso Param.GetAttribute("device") <> sDevice Then Continue For
            Result.MainDesc = Param.GetAttribute("desc")
            Dim Consts As XmlNodeList = Param.SelectNodes("const")
            ReDim Result.ContList(Consts.Count - 1)
            For i As Integer = 0 To Consts.Count - 1
                Result.ContList(i).ConstName = CType(Consts(i), XmlElement).GetAttribute("name")
                Result.ContList(i).Description = CType(Consts(i), XmlElement).GetAttribute("desc")
            Next
            Return Result
        Next
        Return Result
    End Function
End Class
