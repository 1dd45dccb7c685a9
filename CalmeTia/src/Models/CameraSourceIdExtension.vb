' Extension methods that read attributes on CameraSourceId enum members by reflection. Description
' returns the member's DescriptionAttribute text, falling back to the member name.
' IsStandardCameraSource reports whether the member carries the StandardCameraSourceAttribute
' marker declared at the end of the file.
Imports System.ComponentModel
Imports System.Reflection

Namespace Models
    Public Module CameraSourceIdExtension
        <System.Runtime.CompilerServices.Extension()>
        Public Function Description(csid As CameraSourceId) As String
            Dim enumType = csid.GetType()
            If Not enumType.IsEnum Then
                Throw New ArgumentException("EnumerationValue must be of CameraSourceId type", "csId")
            End If
            ' ToString gives the member name for a defined value. An undefined numeric value gives
            ' digits, so GetMember finds nothing and the method falls through to the name
            ' fallback.
            Dim members = enumType.GetMember(csid.ToString())
            If members IsNot Nothing AndAlso members.Length > 0 Then
                Dim attrs = members(0).GetCustomAttributes(GetType(DescriptionAttribute), False)
                If attrs IsNot Nothing AndAlso attrs.Length > 0 Then
                    Return CType(attrs(0), DescriptionAttribute).Description
                End If
            End If
            ' Members without a DescriptionAttribute, and values that match no member, return the
            ' same text as ToString.
            Return csid.ToString()
        End Function

        <System.Runtime.CompilerServices.Extension()>
        Public Function IsStandardCameraSource(csid As CameraSourceId) As Boolean
            Dim enumType = csid.GetType()
            If Not enumType.IsEnum Then
                Throw New ArgumentException("EnumerationValue must be of CameraSourceId type", "csId")
            End If
            Dim members = enumType.GetMember(csid.ToString())
            If members IsNot Nothing AndAlso members.Length > 0 Then
                Dim attrs = members(0).GetCustomAttributes(GetType(StandardCameraSourceAttribute), False)
                If attrs IsNot Nothing AndAlso attrs.Length > 0 Then
                    Return True
                End If
            End If
            ' An undefined value, or a member without the marker, gives False rather than an
            ' exception.
            Return False
        End Function
    End Module

    ''' <summary>
    ''' AttributeTargets.All allows the marker anywhere, but IsStandardCameraSource only looks for
    ''' it on CameraSourceId members.
    ''' </summary>
    <AttributeUsage(AttributeTargets.All)>
    Public Class StandardCameraSourceAttribute
        Inherits Attribute
    End Class
End Namespace
