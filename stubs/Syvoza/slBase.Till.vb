' Stand-in for the maker's framework (Syvoza.slBase): the station settings (MyPoste), the payment types
' (TypeRegl) and the extension-module declarations (cMenuDest, cExtModuleAssociatedFile) that the host reads.
Namespace Syvoza.slBase

    ''' <summary>The station the program runs on; the host sets it at start.</summary>
    Public Class cPoste
        Public Property IsCaisse As Boolean
        Public Property IdMag As Integer
        Public Property MagName As String = ""
        Public Property LoadSimpleProductFilter As Boolean
    End Class

    Partial Public Module defs
        Public MyPoste As New cPoste

        Public Enum TypeRegl
            Espece = 1
            Cheque = 2
            CarteCredit = 3
            Avoir = 4
            BonAchat = 5
            Virement = 6
        End Enum
    End Module

    Partial Public Module extDefs

        ''' <summary>One ribbon entry of a module: the host calls the Shared Sub named Action of the
        ''' class that registered it. An entry without caption is a separator.</summary>
        Public Class cMenuDest
            Public ReadOnly Property Tab As String
            Public ReadOnly Property Group As String
            Public ReadOnly Property Caption As String
            Public ReadOnly Property Action As String
            Public ReadOnly Property Image As Image
            Public ReadOnly Property ToolTip As String

            Public Sub New(tab As String, group As String)
                Me.Tab = tab : Me.Group = group
            End Sub

            Public Sub New(tab As String, group As String, caption As String, action As String, image As Image)
                Me.New(tab, group, caption, action, image, Nothing)
            End Sub

            Public Sub New(tab As String, group As String, caption As String, action As String, image As Image, toolTip As String)
                Me.Tab = tab : Me.Group = group : Me.Caption = caption
                Me.Action = action : Me.Image = image : Me.ToolTip = toolTip
            End Sub

            Public ReadOnly Property IsSeparator As Boolean
                Get
                    Return Action Is Nothing
                End Get
            End Property
        End Class

        ''' <summary>A file shipped with a module: copied from sourceFile to destFile next to it.</summary>
        Public Class cExtModuleAssociatedFile
            Public Property sourceFile As String
            Public Property destFile As String
        End Class
    End Module

End Namespace
