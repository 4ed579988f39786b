Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Класс ресурса со строгой типизацией для поиска локализованных строк и т.д.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class transl
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("RedactoR.transl", GetType(transl).Assembly)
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
        '''  Ищет локализованную строку, похожую на Added entry.
        '''</summary>
        Public Shared ReadOnly Property addQuest() As String
            Get
                Return ResourceManager.GetString("addQuest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на You clicked ready!.
        '''</summary>
        Public Shared ReadOnly Property AnswerDone() As String
            Get
                Return ResourceManager.GetString("AnswerDone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Открыть.
        '''</summary>
        Public Shared ReadOnly Property answerOpisanie() As String
            Get
                Return ResourceManager.GetString("answerOpisanie", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open answer file.
        '''</summary>
        Public Shared ReadOnly Property btnOpenAnswers() As String
            Get
                Return ResourceManager.GetString("btnOpenAnswers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Save answer file.
        '''</summary>
        Public Shared ReadOnly Property btnSaveAnswers() As String
            Get
                Return ResourceManager.GetString("btnSaveAnswers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Buy-In.
        '''</summary>
        Public Shared ReadOnly Property buyin() As String
            Get
                Return ResourceManager.GetString("buyin", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Change Your Font Size.
        '''</summary>
        Public Shared ReadOnly Property changeFontSize() As String
            Get
                Return ResourceManager.GetString("changeFontSize", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на File doesn&apos;t contain right answers.
        '''</summary>
        Public Shared ReadOnly Property checkAnswersFile() As String
            Get
                Return ResourceManager.GetString("checkAnswersFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на If question is not answered, answer will not be saved. Close?.
        '''</summary>
        Public Shared ReadOnly Property closemsg() As String
            Get
                Return ResourceManager.GetString("closemsg", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Copy text to Clipboard.
        '''</summary>
        Public Shared ReadOnly Property copyTXT() As String
            Get
                Return ResourceManager.GetString("copyTXT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на created by.
        '''</summary>
        Public Shared ReadOnly Property createdby() As String
            Get
                Return ResourceManager.GetString("createdby", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Create WebTest.
        '''</summary>
        Public Shared ReadOnly Property CreateWebTest() As String
            Get
                Return ResourceManager.GetString("CreateWebTest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Cut text to Clipboard.
        '''</summary>
        Public Shared ReadOnly Property cutTXT() As String
            Get
                Return ResourceManager.GetString("cutTXT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Delete image.
        '''</summary>
        Public Shared ReadOnly Property delIMG() As String
            Get
                Return ResourceManager.GetString("delIMG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Delete media.
        '''</summary>
        Public Shared ReadOnly Property delMedia() As String
            Get
                Return ResourceManager.GetString("delMedia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Delete question.
        '''</summary>
        Public Shared ReadOnly Property delQuest() As String
            Get
                Return ResourceManager.GetString("delQuest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Version deprecated!.
        '''</summary>
        Public Shared ReadOnly Property demoover() As String
            Get
                Return ResourceManager.GetString("demoover", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Version only working till.
        '''</summary>
        Public Shared ReadOnly Property demotill() As String
            Get
                Return ResourceManager.GetString("demotill", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на thank you for using Test application. Get new version!.
        '''</summary>
        Public Shared ReadOnly Property endTestDesc() As String
            Get
                Return ResourceManager.GetString("endTestDesc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Enter password to save changes. Enter it to Set password menu.
        '''</summary>
        Public Shared ReadOnly Property EnterPassword() As String
            Get
                Return ResourceManager.GetString("EnterPassword", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на File isn&apos;t like test! The first line must contain neme or empty..
        '''</summary>
        Public Shared ReadOnly Property fileNotlikeTest() As String
            Get
                Return ResourceManager.GetString("fileNotlikeTest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Unable open file.
        '''</summary>
        Public Shared ReadOnly Property fileOpenError() As String
            Get
                Return ResourceManager.GetString("fileOpenError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на You have gathered.
        '''</summary>
        Public Shared ReadOnly Property GatheredPoints() As String
            Get
                Return ResourceManager.GetString("GatheredPoints", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Give me answer.
        '''</summary>
        Public Shared ReadOnly Property GiveAnswer() As String
            Get
                Return ResourceManager.GetString("GiveAnswer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на  from.
        '''</summary>
        Public Shared ReadOnly Property iz() As String
            Get
                Return ResourceManager.GetString("iz", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Number of question.
        '''</summary>
        Public Shared ReadOnly Property kolvoVoprosov() As String
            Get
                Return ResourceManager.GetString("kolvoVoprosov", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на The number of questions .
        '''</summary>
        Public Shared ReadOnly Property kolvoVoprosov2() As String
            Get
                Return ResourceManager.GetString("kolvoVoprosov2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Lock questions (don&apos;t lock this configuration tab).
        '''</summary>
        Public Shared ReadOnly Property Lock() As String
            Get
                Return ResourceManager.GetString("Lock", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на The number of points that can be obtained if the question is answered fully.
        '''</summary>
        Public Shared ReadOnly Property maxPoint() As String
            Get
                Return ResourceManager.GetString("maxPoint", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на min.
        '''</summary>
        Public Shared ReadOnly Property min() As String
            Get
                Return ResourceManager.GetString("min", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Настройка.
        '''</summary>
        Public Shared ReadOnly Property nastroika() As String
            Get
                Return ResourceManager.GetString("nastroika", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на There are multiple correct answers.
        '''</summary>
        Public Shared ReadOnly Property neskolkoVern() As String
            Get
                Return ResourceManager.GetString("neskolkoVern", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Next question.
        '''</summary>
        Public Shared ReadOnly Property nextQuest() As String
            Get
                Return ResourceManager.GetString("nextQuest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на _Title, _Question, _Description, _Variants fields must be filled.
        '''</summary>
        Public Shared ReadOnly Property notFilledInfo0() As String
            Get
                Return ResourceManager.GetString("notFilledInfo0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на The field Images must not be empty. Do not forget to finish creating each variant!.
        '''</summary>
        Public Shared ReadOnly Property notFilledInfo1() As String
            Get
                Return ResourceManager.GetString("notFilledInfo1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на The field Videos (URL) must not be empty. Do not forget to finish creating each variant!.
        '''</summary>
        Public Shared ReadOnly Property notFilledInfo2() As String
            Get
                Return ResourceManager.GetString("notFilledInfo2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на To finish answer creating by Image or Video you must: choose project, enter URL or Path to file, finish answer entering by clicking ready button (at the bottom)!.
        '''</summary>
        Public Shared ReadOnly Property notFilledOtvet1() As String
            Get
                Return ResourceManager.GetString("notFilledOtvet1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на To finish answer creating you must: choose project, enter text, finish answer entering by clicking ready button (at the bottom)!.
        '''</summary>
        Public Shared ReadOnly Property notFilledOtvet2() As String
            Get
                Return ResourceManager.GetString("notFilledOtvet2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на _Title, _Question, _Description and _Answer fields must be filled. .
        '''</summary>
        Public Shared ReadOnly Property notFilledVopros() As String
            Get
                Return ResourceManager.GetString("notFilledVopros", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на You didn&apos;t choose any correct answer.
        '''</summary>
        Public Shared ReadOnly Property notselectVern() As String
            Get
                Return ResourceManager.GetString("notselectVern", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Just one correct answer.
        '''</summary>
        Public Shared ReadOnly Property odinVern() As String
            Get
                Return ResourceManager.GetString("odinVern", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на openQusetion.
        '''</summary>
        Public Shared ReadOnly Property onquestion() As String
            Get
                Return ResourceManager.GetString("onquestion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open test to configuration.
        '''</summary>
        Public Shared ReadOnly Property ontest() As String
            Get
                Return ResourceManager.GetString("ontest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open image.
        '''</summary>
        Public Shared ReadOnly Property openImage() As String
            Get
                Return ResourceManager.GetString("openImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open test.
        '''</summary>
        Public Shared ReadOnly Property openTest() As String
            Get
                Return ResourceManager.GetString("openTest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Firstly open test to run.
        '''</summary>
        Public Shared ReadOnly Property openTestFirst() As String
            Get
                Return ResourceManager.GetString("openTestFirst", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на own Variant +.
        '''</summary>
        Public Shared ReadOnly Property ownVernPlus() As String
            Get
                Return ResourceManager.GetString("ownVernPlus", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Paste text from Clipboard.
        '''</summary>
        Public Shared ReadOnly Property pasteTXT() As String
            Get
                Return ResourceManager.GetString("pasteTXT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на HyperText Markup Language  (.html).
        '''</summary>
        Public Shared ReadOnly Property patternHTML() As String
            Get
                Return ResourceManager.GetString("patternHTML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Task format (.tstf).
        '''</summary>
        Public Shared ReadOnly Property patternTSTF() As String
            Get
                Return ResourceManager.GetString("patternTSTF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Microsoft Access (.mdb).
        '''</summary>
        Public Shared ReadOnly Property patternTSTFMDB() As String
            Get
                Return ResourceManager.GetString("patternTSTFMDB", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Text file (.txt).
        '''</summary>
        Public Shared ReadOnly Property patternTXT() As String
            Get
                Return ResourceManager.GetString("patternTXT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на eXtensible Markup Language  (.xml).
        '''</summary>
        Public Shared ReadOnly Property patternXML() As String
            Get
                Return ResourceManager.GetString("patternXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Please enter new password (must be &gt; 3 symbols) for test &quot;{0}&quot;.
        '''</summary>
        Public Shared ReadOnly Property PleaseEnterNewPass() As String
            Get
                Return ResourceManager.GetString("PleaseEnterNewPass", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Un odinVern.
        '''</summary>
        Public Shared ReadOnly Property posledovatelnostVern() As String
            Get
                Return ResourceManager.GetString("posledovatelnostVern", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Previous question.
        '''</summary>
        Public Shared ReadOnly Property prevQuest() As String
            Get
                Return ResourceManager.GetString("prevQuest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на RedactoR will be closed. Do you want to save last opened test?.
        '''</summary>
        Public Shared ReadOnly Property progwillclose() As String
            Get
                Return ResourceManager.GetString("progwillclose", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Questions.
        '''</summary>
        Public Shared ReadOnly Property question() As String
            Get
                Return ResourceManager.GetString("question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на questions file is incorrect.
        '''</summary>
        Public Shared ReadOnly Property questionsfileincorrect() As String
            Get
                Return ResourceManager.GetString("questionsfileincorrect", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Random questions sequence.
        '''</summary>
        Public Shared ReadOnly Property RandomOrder() As String
            Get
                Return ResourceManager.GetString("RandomOrder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на You received.
        '''</summary>
        Public Shared ReadOnly Property RecievedPoint() As String
            Get
                Return ResourceManager.GetString("RecievedPoint", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на RedactoR.
        '''</summary>
        Public Shared ReadOnly Property RedactoR() As String
            Get
                Return ResourceManager.GetString("RedactoR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Right.
        '''</summary>
        Public Shared ReadOnly Property Right() As String
            Get
                Return ResourceManager.GetString("Right", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на The right answer.
        '''</summary>
        Public Shared ReadOnly Property RightAnswer() As String
            Get
                Return ResourceManager.GetString("RightAnswer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на The right answers is.
        '''</summary>
        Public Shared ReadOnly Property RightAnswers() As String
            Get
                Return ResourceManager.GetString("RightAnswers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Selected correct answers.
        '''</summary>
        Public Shared ReadOnly Property RightVariants() As String
            Get
                Return ResourceManager.GetString("RightVariants", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на The right answers must be in the correct order.
        '''</summary>
        Public Shared ReadOnly Property RightVariantsOrder() As String
            Get
                Return ResourceManager.GetString("RightVariantsOrder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на The right answer is.
        '''</summary>
        Public Shared ReadOnly Property rigthAnsDesc() As String
            Get
                Return ResourceManager.GetString("rigthAnsDesc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Unable save file.
        '''</summary>
        Public Shared ReadOnly Property SaveError() As String
            Get
                Return ResourceManager.GetString("SaveError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Save questions file.
        '''</summary>
        Public Shared ReadOnly Property SaveInFile() As String
            Get
                Return ResourceManager.GetString("SaveInFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на To save the text in the program you must first select properties tab.
        '''</summary>
        Public Shared ReadOnly Property saveInText() As String
            Get
                Return ResourceManager.GetString("saveInText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Save test.
        '''</summary>
        Public Shared ReadOnly Property saveTest() As String
            Get
                Return ResourceManager.GetString("saveTest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на sec.
        '''</summary>
        Public Shared ReadOnly Property sec() As String
            Get
                Return ResourceManager.GetString("sec", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на seconds.
        '''</summary>
        Public Shared ReadOnly Property seconds() As String
            Get
                Return ResourceManager.GetString("seconds", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Select image.
        '''</summary>
        Public Shared ReadOnly Property selectIMG() As String
            Get
                Return ResourceManager.GetString("selectIMG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Select media.
        '''</summary>
        Public Shared ReadOnly Property selectMedia() As String
            Get
                Return ResourceManager.GetString("selectMedia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Classic.
        '''</summary>
        Public Shared ReadOnly Property setClassic() As String
            Get
                Return ResourceManager.GetString("setClassic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Setting for new window (not recommend) 
        '''Testing in new window.
        '''</summary>
        Public Shared ReadOnly Property setInNewWindow() As String
            Get
                Return ResourceManager.GetString("setInNewWindow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Testing in program&apos;s window (Default).
        '''</summary>
        Public Shared ReadOnly Property setInTestWindow() As String
            Get
                Return ResourceManager.GetString("setInTestWindow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Open Images.
        '''</summary>
        Public Shared ReadOnly Property setOpenImages() As String
            Get
                Return ResourceManager.GetString("setOpenImages", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Set password.
        '''</summary>
        Public Shared ReadOnly Property setPassword() As String
            Get
                Return ResourceManager.GetString("setPassword", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Questions design.
        '''</summary>
        Public Shared ReadOnly Property setQuestionsDesign() As String
            Get
                Return ResourceManager.GetString("setQuestionsDesign", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Rainbow.
        '''</summary>
        Public Shared ReadOnly Property setRainbow() As String
            Get
                Return ResourceManager.GetString("setRainbow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Time limit for test passed.
        '''</summary>
        Public Shared ReadOnly Property setTimeLimit() As String
            Get
                Return ResourceManager.GetString("setTimeLimit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Show question description only if the right answers entered.
        '''</summary>
        Public Shared ReadOnly Property ShowDescIf() As String
            Get
                Return ResourceManager.GetString("ShowDescIf", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Show answered question.
        '''</summary>
        Public Shared ReadOnly Property ShowRight() As String
            Get
                Return ResourceManager.GetString("ShowRight", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Hi all.
        '''I want to produce fantastic test take a few minutes of yout life!.
        '''</summary>
        Public Shared ReadOnly Property sitetext() As String
            Get
                Return ResourceManager.GetString("sitetext", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Unsupported Error.
        '''</summary>
        Public Shared ReadOnly Property SomeError() As String
            Get
                Return ResourceManager.GetString("SomeError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на now we go to the test..
        '''</summary>
        Public Shared ReadOnly Property startTestDesc() As String
            Get
                Return ResourceManager.GetString("startTestDesc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Start testing from beginning.
        '''</summary>
        Public Shared ReadOnly Property startTestfromBegining() As String
            Get
                Return ResourceManager.GetString("startTestfromBegining", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Start testing.
        '''</summary>
        Public Shared ReadOnly Property startTesting() As String
            Get
                Return ResourceManager.GetString("startTesting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Support format JPG, GIF, BMP, WEBP, PNG (64Mb).
        '''</summary>
        Public Shared ReadOnly Property supportImages() As String
            Get
                Return ResourceManager.GetString("supportImages", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Support links to all sites
        '''(Youtube, Odnoklassiki, Vkontakte, Vimeo).
        '''</summary>
        Public Shared ReadOnly Property supportVideos() As String
            Get
                Return ResourceManager.GetString("supportVideos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Measured
        '''.
        '''</summary>
        Public Shared ReadOnly Property synonym1() As String
            Get
                Return ResourceManager.GetString("synonym1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на The only one
        '''.
        '''</summary>
        Public Shared ReadOnly Property synonym2() As String
            Get
                Return ResourceManager.GetString("synonym2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на One
        '''.
        '''</summary>
        Public Shared ReadOnly Property synonym3() As String
            Get
                Return ResourceManager.GetString("synonym3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на You bear the time.
        '''</summary>
        Public Shared ReadOnly Property TakedTime() As String
            Get
                Return ResourceManager.GetString("TakedTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на You have received anserwers to all question.
        '''</summary>
        Public Shared ReadOnly Property TakedTimeIsOver() As String
            Get
                Return ResourceManager.GetString("TakedTimeIsOver", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Test.
        '''</summary>
        Public Shared ReadOnly Property TesT() As String
            Get
                Return ResourceManager.GetString("TesT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Test folder.
        '''</summary>
        Public Shared ReadOnly Property TestFolder() As String
            Get
                Return ResourceManager.GetString("TestFolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Testing is over. 
        '''You won {0} in the level correct/wrong/lockerror. 
        '''You earn {1} points.
        '''</summary>
        Public Shared ReadOnly Property TestingIsOver() As String
            Get
                Return ResourceManager.GetString("TestingIsOver", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Time is out.
        '''</summary>
        Public Shared ReadOnly Property TimeOverAnswers() As String
            Get
                Return ResourceManager.GetString("TimeOverAnswers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Choose to enter points in the text box and press Enter..
        '''</summary>
        Public Shared ReadOnly Property tipBall() As String
            Get
                Return ResourceManager.GetString("tipBall", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Allows you to surf from question to question.
        '''</summary>
        Public Shared ReadOnly Property tipQuest1() As String
            Get
                Return ResourceManager.GetString("tipQuest1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Click to lock the entered information in the current question.
        '''</summary>
        Public Shared ReadOnly Property tipQuest2() As String
            Get
                Return ResourceManager.GetString("tipQuest2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Click to delete the current question.
        '''</summary>
        Public Shared ReadOnly Property tipQuest3() As String
            Get
                Return ResourceManager.GetString("tipQuest3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Click to add and go to a new question.
        '''</summary>
        Public Shared ReadOnly Property tipQuest4() As String
            Get
                Return ResourceManager.GetString("tipQuest4", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Click to constantly play a selected video from the list above in the viewing window..
        '''</summary>
        Public Shared ReadOnly Property tipQuest5() As String
            Get
                Return ResourceManager.GetString("tipQuest5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Click to display the selected image in the viewing window..
        '''</summary>
        Public Shared ReadOnly Property tipQuest6() As String
            Get
                Return ResourceManager.GetString("tipQuest6", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Click to preview your selection sequence in the viewing window..
        '''</summary>
        Public Shared ReadOnly Property tipQuest7() As String
            Get
                Return ResourceManager.GetString("tipQuest7", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Click to save a completed test.
        '''</summary>
        Public Shared ReadOnly Property tipSaveTest() As String
            Get
                Return ResourceManager.GetString("tipSaveTest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на This name will be associated with the correct options and ... you should.
        '''</summary>
        Public Shared ReadOnly Property tipUser() As String
            Get
                Return ResourceManager.GetString("tipUser", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Click to add your own answer text option.
        '''</summary>
        Public Shared ReadOnly Property tipVernVariant() As String
            Get
                Return ResourceManager.GetString("tipVernVariant", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на This is the question entry field.
        '''</summary>
        Public Shared ReadOnly Property tipVopros() As String
            Get
                Return ResourceManager.GetString("tipVopros", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Unhandled program error - RedactoR has stopped working!.
        '''</summary>
        Public Shared ReadOnly Property UnhandledError() As String
            Get
                Return ResourceManager.GetString("UnhandledError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Select your own answer text option.
        '''</summary>
        Public Shared ReadOnly Property userVern() As String
            Get
                Return ResourceManager.GetString("userVern", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Copy the resulting file to a web server (should work with links CSS).
        '''</summary>
        Public Shared ReadOnly Property webTestCreated() As String
            Get
                Return ResourceManager.GetString("webTestCreated", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Web page created! You can now open it in any browser to share with others..
        '''</summary>
        Public Shared ReadOnly Property webTestCreated2() As String
            Get
                Return ResourceManager.GetString("webTestCreated2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Unable write file.
        '''</summary>
        Public Shared ReadOnly Property WriteFileError() As String
            Get
                Return ResourceManager.GetString("WriteFileError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Wrong.
        '''</summary>
        Public Shared ReadOnly Property Wrong() As String
            Get
                Return ResourceManager.GetString("Wrong", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Wrong answer.
        '''</summary>
        Public Shared ReadOnly Property WrongAnswers() As String
            Get
                Return ResourceManager.GetString("WrongAnswers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Choose an existing folder with questions file. The folder must exists and does not contain the file questions.tstf.
        '''</summary>
        Public Shared ReadOnly Property wrongdateset() As String
            Get
                Return ResourceManager.GetString("wrongdateset", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Password is not correct.
        '''</summary>
        Public Shared ReadOnly Property wrongPass() As String
            Get
                Return ResourceManager.GetString("wrongPass", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на You earn points for a correct answer, but subtract it for a wrong one..
        '''</summary>
        Public Shared ReadOnly Property XPvideoMessage() As String
            Get
                Return ResourceManager.GetString("XPvideoMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на Are you ready start a question video or go to next (press &apos;yes&apos; to start, press &apos;no&apos; to stop)?.
        '''</summary>
        Public Shared ReadOnly Property XPvideoMessage2() As String
            Get
                Return ResourceManager.GetString("XPvideoMessage2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Ищет локализованную строку, похожую на You didn&apos;t earn points.
        '''</summary>
        Public Shared ReadOnly Property ZeroBall() As String
            Get
                Return ResourceManager.GetString("ZeroBall", resourceCulture)
            End Get
        End Property
    End Class
End Namespace

Namespace My.Resources
    
    '''<summary>
    '''  Класс ресурса со строгой типизацией для поиска локализованных строк и т.д.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Возвращает кэшированный экземпляр ResourceManager, использованный этим классом.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("RedactoR.Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
    End Module
End Namespace
