' Clears static event subscriptions and internal registry dictionaries held by the Infragistics
' Win library, using reflection on non-public members. StaticPropertyHolder pairs a private static
' delegate field with the public event it backs, and it removes each handler found in that field
' through the event. AcessibleTextManagerCleaner finds the accessible-text manager type, reads its
' static singleton and keeps three ListDictionary properties from it so they can be emptied later.
' ClearEventBinding runs every holder first and then clears the dictionaries.
' MITAREXReleaserControl calls it whenever a child control is added to it.
Option Explicit On

Public Class InfragisticsCleaner

    Private Class StaticPropertyHolder
        Private eventInfo As Reflection.EventInfo
        Private field As Reflection.FieldInfo
        Public Sub New(ByVal type As Type, ByVal delegateFieldName As String, ByVal eventName As String)
            field = type.GetField(delegateFieldName, Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
            eventInfo = type.GetEvent(eventName)

        End Sub

        Public Sub ClearEvents()
            ' The field is static, so its value is read with a Nothing target; when no handler is
            ' subscribed it holds Nothing and the loop is skipped.
            Dim value = TryCast(field.GetValue(Nothing), [Delegate])

            If value IsNot Nothing Then

                ' GetInvocationList splits the multicast delegate into single handlers, because
                ' RemoveEventHandler removes one handler per call.
                For Each Handler As [Delegate] In value.GetInvocationList()

                    eventInfo.RemoveEventHandler(Nothing, Handler)

                Next

            End If


        End Sub
    End Class

    Private Class AcessibleTextManagerCleaner
        Private Shared cleaner As AcessibleTextManagerCleaner
        Private dictionaries As Collections.Specialized.ListDictionary()
        ''' <summary>
        ''' The shared constructor runs once, before the first CleanDictionaries call, so the
        ''' reflection lookups happen only once; later calls clear the ListDictionary references
        ''' captured at that time.
        ''' </summary>
        Shared Sub New()

            Dim dictionaryPropertyNames As String() = {"SubclassList", "ControlList", "EditorList"}

            cleaner = New AcessibleTextManagerCleaner(GetAccesibleTextManagerType(), dictionaryPropertyNames)

        End Sub
        Private Sub New(accessibleTextManagerType As Type, dictionaryPropertyNames As String())

            Dim instance As Object = accessibleTextManagerType.GetProperty("Instance", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing, Nothing)

            ' The array is sized to the name list, so the three names fill indices 0 to 2.
            ReDim dictionaries(dictionaryPropertyNames.Length - 1)

            For i As Integer = 0 To dictionaryPropertyNames.Length - 1 Step 1
                dictionaries(i) = ReflectListDictionary(dictionaryPropertyNames(i), instance, accessibleTextManagerType)

            Next

        End Sub

        Public Shared Sub CleanDictionaries()

            For Each listdictionary As Collections.Specialized.ListDictionary In cleaner.dictionaries

                listdictionary.Clear()

            Next
        End Sub


        Private Shared Function GetAccesibleTextManagerType() As Type
            Dim ret As Type = Nothing
            ' The first type in the assembly defining EditorWithMask whose name contains the
            ' substring is used; if none matches, Nothing is returned.
            For Each t As Type In Reflection.Assembly.GetAssembly(GetType(Infragistics.Win.EditorWithMask)).GetTypes()
                If t.Name.IndexOf("AccessibleTextManager") <> -1 Then
                    ret = t
                    Exit For
                End If
            Next
            Return ret
        End Function
        Private Shared Function ReflectListDictionary(propertyName As String, instance As Object, type As Type) As Collections.Specialized.ListDictionary
            ' DirectCast throws InvalidCastException if the property's value is not a
            ' ListDictionary.
            Return DirectCast(type.GetProperty(propertyName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(instance, Nothing), Collections.Specialized.ListDictionary)
        End Function
    End Class

    ''' <summary>
    ''' Five holders are built during the class's type initialization, each naming a private static
    ''' delegate field and the public event it backs on the same type.
    ''' </summary>
    Private Shared properyHolders As StaticPropertyHolder() = {New StaticPropertyHolder(GetType(Infragistics.Win.AppStyling.StyleManager), "styleChangedDelegate", "StyleChanged"), New StaticPropertyHolder(GetType(Infragistics.Win.Office2007ColorTable), "colorSchemeChanged", "ColorSchemeChanged"), New StaticPropertyHolder(GetType(Infragistics.Win.Office2007ColorSchemeChangedNotifier), "colorSchemeChanged", "ColorSchemeChanged"), New StaticPropertyHolder(GetType(Infragistics.Win.AppStyling.Runtime.RoleSelectionUI), "queryComponentRoleDelegate", "QueryComponentRole"), New StaticPropertyHolder(GetType(Infragistics.Win.XPThemes), "themeChangedDelegate", "ThemeChanged")}

    Public Shared Sub ClearEventBinding()

        For Each Holder As StaticPropertyHolder In properyHolders

            Holder.ClearEvents()

        Next


        ' The dictionaries are cleared only after every holder has removed its handlers.
        AcessibleTextManagerCleaner.CleanDictionaries()

    End Sub
End Class

Public Class MITAREXReleaserControl
    Inherits UserControl

    Public Sub New()
    End Sub

    Private Sub ReleaserControl_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        ' The cleanup runs on every control addition, not only the first.
        InfragisticsCleaner.ClearEventBinding()
    End Sub

End Class
