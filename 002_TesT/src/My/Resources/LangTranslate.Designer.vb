Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Класс ресурса со строгой типизацией для поиска локализованных строк и т.д.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class LangTranslate
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Возвращает кэшированный экземпляр ResourceManager, использованный этим классом.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TesT.LangTranslate", GetType(LangTranslate).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Перезаписывает свойство CurrentUICulture текущего потока для всех
        '''  обращений к ресурсу с помощью этого класса ресурса со строгой типизацией.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Close image.
        '''</summary>
        Public Shared ReadOnly Property CloseIMG() As String
            Get
                Return ResourceManager.GetString("CloseIMG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Close video.
        '''</summary>
        Public Shared ReadOnly Property CloseVid() As String
            Get
                Return ResourceManager.GetString("CloseVid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Test (*.tstf)|*.tstf.
        '''</summary>
        Public Shared ReadOnly Property DialogfileNames() As String
            Get
                Return ResourceManager.GetString("DialogfileNames", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open test.
        '''</summary>
        Public Shared ReadOnly Property DialogOpenTitle() As String
            Get
                Return ResourceManager.GetString("DialogOpenTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Answer file (*.xml)|*.xml.
        '''</summary>
        Public Shared ReadOnly Property DialogResultFileNames() As String
            Get
                Return ResourceManager.GetString("DialogResultFileNames", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Save answers.
        '''</summary>
        Public Shared ReadOnly Property DialogSaveTitle() As String
            Get
                Return ResourceManager.GetString("DialogSaveTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Answer.
        '''</summary>
        Public Shared ReadOnly Property GiveAnsw() As String
            Get
                Return ResourceManager.GetString("GiveAnsw", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open a test with the Open test button, by dragging a .tstf file onto the window,....
        '''</summary>
        Public Shared ReadOnly Property HelpText1() As String
            Get
                Return ResourceManager.GetString("HelpText1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на End of test!.
        '''</summary>
        Public Shared ReadOnly Property konezText1() As String
            Get
                Return ResourceManager.GetString("konezText1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на You scored.
        '''</summary>
        Public Shared ReadOnly Property konezText2() As String
            Get
                Return ResourceManager.GetString("konezText2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на of.
        '''</summary>
        Public Shared ReadOnly Property konezText3() As String
            Get
                Return ResourceManager.GetString("konezText3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Large.
        '''</summary>
        Public Shared ReadOnly Property Large() As String
            Get
                Return ResourceManager.GetString("Large", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Unable to count the maximum points of the test.
        '''</summary>
        Public Shared ReadOnly Property MaxBallError() As String
            Get
                Return ResourceManager.GetString("MaxBallError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Medium.
        '''</summary>
        Public Shared ReadOnly Property Medium() As String
            Get
                Return ResourceManager.GetString("Medium", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Questions:.
        '''</summary>
        Public Shared ReadOnly Property NumberOfQuest() As String
            Get
                Return ResourceManager.GetString("NumberOfQuest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open image.
        '''</summary>
        Public Shared ReadOnly Property OpenIMG() As String
            Get
                Return ResourceManager.GetString("OpenIMG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open test.
        '''</summary>
        Public Shared ReadOnly Property OpenTest() As String
            Get
                Return ResourceManager.GetString("OpenTest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open video.
        '''</summary>
        Public Shared ReadOnly Property OpenVid() As String
            Get
                Return ResourceManager.GetString("OpenVid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на or press Space.
        '''</summary>
        Public Shared ReadOnly Property orPressSpace() As String
            Get
                Return ResourceManager.GetString("orPressSpace", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Questions left:.
        '''</summary>
        Public Shared ReadOnly Property RemainQuest() As String
            Get
                Return ResourceManager.GetString("RemainQuest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Right answers:.
        '''</summary>
        Public Shared ReadOnly Property RightAnsw() As String
            Get
                Return ResourceManager.GetString("RightAnsw", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Settings.
        '''</summary>
        Public Shared ReadOnly Property Settings() As String
            Get
                Return ResourceManager.GetString("Settings", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Show right answers.
        '''</summary>
        Public Shared ReadOnly Property Settings1() As String
            Get
                Return ResourceManager.GetString("Settings1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Random order of questions.
        '''</summary>
        Public Shared ReadOnly Property Settings2() As String
            Get
                Return ResourceManager.GetString("Settings2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Save answers to a file.
        '''</summary>
        Public Shared ReadOnly Property Settings3() As String
            Get
                Return ResourceManager.GetString("Settings3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Unable to read the test settings.
        '''</summary>
        Public Shared ReadOnly Property SettingsError() As String
            Get
                Return ResourceManager.GetString("SettingsError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Size of pictures and videos.
        '''</summary>
        Public Shared ReadOnly Property SettingsText1() As String
            Get
                Return ResourceManager.GetString("SettingsText1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Font size.
        '''</summary>
        Public Shared ReadOnly Property SliderFontToolTip() As String
            Get
                Return ResourceManager.GetString("SliderFontToolTip", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Small.
        '''</summary>
        Public Shared ReadOnly Property Small() As String
            Get
                Return ResourceManager.GetString("Small", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Start test.
        '''</summary>
        Public Shared ReadOnly Property StartTest() As String
            Get
                Return ResourceManager.GetString("StartTest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на TesT.
        '''</summary>
        Public Shared ReadOnly Property Test() As String
            Get
                Return ResourceManager.GetString("Test", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Enter the test password.
        '''</summary>
        Public Shared ReadOnly Property wndPasswordTitle() As String
            Get
                Return ResourceManager.GetString("wndPasswordTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Wrong answers:.
        '''</summary>
        Public Shared ReadOnly Property WrongAnsw() As String
            Get
                Return ResourceManager.GetString("WrongAnsw", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Wrong password, or the file is not a test.
        '''</summary>
        Public Shared ReadOnly Property wrongFilePassword() As String
            Get
                Return ResourceManager.GetString("wrongFilePassword", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
