' Picks the item template from a global setting, not from the item: with the image-card setting on
' it returns the "TemplateImage" resource, otherwise "TemplateNormal".
Imports System.Windows
Imports System.Windows.Controls

Public Class clsTemplateSelector
    Inherits DataTemplateSelector
    '-----------------------------------------------------------------------------------------
    '　機能：設定に応じて画像テンプレートまたは通常テンプレートを返す
    '　引数：
    '-----------------------------------------------------------------------------------------
    Public Overrides Function SelectTemplate(ByVal item As Object, ByVal container As System.Windows.DependencyObject) As System.Windows.DataTemplate
        Dim element As ContentPresenter = TryCast(container, ContentPresenter)

        If clsSettings.IsViewImageSettingCard Then
            ' FindResource searches upward from the presenter, so both keys must be defined in an
            ' ancestor's or the application's resources.
            Return TryCast(element.FindResource("TemplateImage"), DataTemplate)
        Else
            Return TryCast(element.FindResource("TemplateNormal"), DataTemplate)
        End If
    End Function

End Class
