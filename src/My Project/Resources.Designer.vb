Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GARVINOR.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property btnmsg001() As String
            Get
                Return ResourceManager.GetString("btnmsg001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property btnmsg002() As String
            Get
                Return ResourceManager.GetString("btnmsg002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property btnmsg003() As String
            Get
                Return ResourceManager.GetString("btnmsg003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property btnmsg006() As String
            Get
                Return ResourceManager.GetString("btnmsg006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property btnmsg007() As String
            Get
                Return ResourceManager.GetString("btnmsg007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property btnmsg008() As String
            Get
                Return ResourceManager.GetString("btnmsg008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property btnmsg009() As String
            Get
                Return ResourceManager.GetString("btnmsg009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property btnmsg010() As String
            Get
                Return ResourceManager.GetString("btnmsg010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property commsg010() As String
            Get
                Return ResourceManager.GetString("commsg010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property commsg015() As String
            Get
                Return ResourceManager.GetString("commsg015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property commsg017() As String
            Get
                Return ResourceManager.GetString("commsg017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property commsg019() As String
            Get
                Return ResourceManager.GetString("commsg019", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg002() As String
            Get
                Return ResourceManager.GetString("csvmsg002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg003() As String
            Get
                Return ResourceManager.GetString("csvmsg003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg004() As String
            Get
                Return ResourceManager.GetString("csvmsg004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg005() As String
            Get
                Return ResourceManager.GetString("csvmsg005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg006() As String
            Get
                Return ResourceManager.GetString("csvmsg006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg007() As String
            Get
                Return ResourceManager.GetString("csvmsg007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg008() As String
            Get
                Return ResourceManager.GetString("csvmsg008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg009() As String
            Get
                Return ResourceManager.GetString("csvmsg009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg010() As String
            Get
                Return ResourceManager.GetString("csvmsg010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg011() As String
            Get
                Return ResourceManager.GetString("csvmsg011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg012() As String
            Get
                Return ResourceManager.GetString("csvmsg012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg013() As String
            Get
                Return ResourceManager.GetString("csvmsg013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg014() As String
            Get
                Return ResourceManager.GetString("csvmsg014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg017() As String
            Get
                Return ResourceManager.GetString("csvmsg017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg018() As String
            Get
                Return ResourceManager.GetString("csvmsg018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg026() As String
            Get
                Return ResourceManager.GetString("csvmsg026", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg030() As String
            Get
                Return ResourceManager.GetString("csvmsg030", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property csvmsg032() As String
            Get
                Return ResourceManager.GetString("csvmsg032", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errmsg001() As String
            Get
                Return ResourceManager.GetString("errmsg001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errmsg002() As String
            Get
                Return ResourceManager.GetString("errmsg002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errmsg003() As String
            Get
                Return ResourceManager.GetString("errmsg003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errmsg004() As String
            Get
                Return ResourceManager.GetString("errmsg004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lblmsg001() As String
            Get
                Return ResourceManager.GetString("lblmsg001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lblmsg002() As String
            Get
                Return ResourceManager.GetString("lblmsg002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property menumsg001() As String
            Get
                Return ResourceManager.GetString("menumsg001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property menumsg002() As String
            Get
                Return ResourceManager.GetString("menumsg002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property menumsg003() As String
            Get
                Return ResourceManager.GetString("menumsg003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property menumsg004() As String
            Get
                Return ResourceManager.GetString("menumsg004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property menumsg005() As String
            Get
                Return ResourceManager.GetString("menumsg005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property menumsg006() As String
            Get
                Return ResourceManager.GetString("menumsg006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property menumsg007() As String
            Get
                Return ResourceManager.GetString("menumsg007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property menumsg008() As String
            Get
                Return ResourceManager.GetString("menumsg008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg001() As String
            Get
                Return ResourceManager.GetString("msg001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg002() As String
            Get
                Return ResourceManager.GetString("msg002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg003() As String
            Get
                Return ResourceManager.GetString("msg003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg008() As String
            Get
                Return ResourceManager.GetString("msg008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg009() As String
            Get
                Return ResourceManager.GetString("msg009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg015() As String
            Get
                Return ResourceManager.GetString("msg015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg016() As String
            Get
                Return ResourceManager.GetString("msg016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg017() As String
            Get
                Return ResourceManager.GetString("msg017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg018() As String
            Get
                Return ResourceManager.GetString("msg018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg021() As String
            Get
                Return ResourceManager.GetString("msg021", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg022() As String
            Get
                Return ResourceManager.GetString("msg022", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg025() As String
            Get
                Return ResourceManager.GetString("msg025", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg026() As String
            Get
                Return ResourceManager.GetString("msg026", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg028() As String
            Get
                Return ResourceManager.GetString("msg028", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg029() As String
            Get
                Return ResourceManager.GetString("msg029", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg030() As String
            Get
                Return ResourceManager.GetString("msg030", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg032() As String
            Get
                Return ResourceManager.GetString("msg032", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg035() As String
            Get
                Return ResourceManager.GetString("msg035", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg041() As String
            Get
                Return ResourceManager.GetString("msg041", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg044() As String
            Get
                Return ResourceManager.GetString("msg044", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg046() As String
            Get
                Return ResourceManager.GetString("msg046", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg047() As String
            Get
                Return ResourceManager.GetString("msg047", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg048() As String
            Get
                Return ResourceManager.GetString("msg048", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg049() As String
            Get
                Return ResourceManager.GetString("msg049", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg050() As String
            Get
                Return ResourceManager.GetString("msg050", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg052() As String
            Get
                Return ResourceManager.GetString("msg052", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg054() As String
            Get
                Return ResourceManager.GetString("msg054", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg055() As String
            Get
                Return ResourceManager.GetString("msg055", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg056() As String
            Get
                Return ResourceManager.GetString("msg056", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg057() As String
            Get
                Return ResourceManager.GetString("msg057", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg058() As String
            Get
                Return ResourceManager.GetString("msg058", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg059() As String
            Get
                Return ResourceManager.GetString("msg059", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg060() As String
            Get
                Return ResourceManager.GetString("msg060", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg062() As String
            Get
                Return ResourceManager.GetString("msg062", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg063() As String
            Get
                Return ResourceManager.GetString("msg063", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg064() As String
            Get
                Return ResourceManager.GetString("msg064", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg066() As String
            Get
                Return ResourceManager.GetString("msg066", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg067() As String
            Get
                Return ResourceManager.GetString("msg067", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg068() As String
            Get
                Return ResourceManager.GetString("msg068", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg069() As String
            Get
                Return ResourceManager.GetString("msg069", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg071() As String
            Get
                Return ResourceManager.GetString("msg071", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg072() As String
            Get
                Return ResourceManager.GetString("msg072", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg073() As String
            Get
                Return ResourceManager.GetString("msg073", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg074() As String
            Get
                Return ResourceManager.GetString("msg074", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg075() As String
            Get
                Return ResourceManager.GetString("msg075", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg079() As String
            Get
                Return ResourceManager.GetString("msg079", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg080() As String
            Get
                Return ResourceManager.GetString("msg080", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg081() As String
            Get
                Return ResourceManager.GetString("msg081", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg082() As String
            Get
                Return ResourceManager.GetString("msg082", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg083() As String
            Get
                Return ResourceManager.GetString("msg083", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg084() As String
            Get
                Return ResourceManager.GetString("msg084", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg085() As String
            Get
                Return ResourceManager.GetString("msg085", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg086() As String
            Get
                Return ResourceManager.GetString("msg086", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg087() As String
            Get
                Return ResourceManager.GetString("msg087", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg088() As String
            Get
                Return ResourceManager.GetString("msg088", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg089() As String
            Get
                Return ResourceManager.GetString("msg089", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg093() As String
            Get
                Return ResourceManager.GetString("msg093", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg094() As String
            Get
                Return ResourceManager.GetString("msg094", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg095() As String
            Get
                Return ResourceManager.GetString("msg095", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg096() As String
            Get
                Return ResourceManager.GetString("msg096", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg097() As String
            Get
                Return ResourceManager.GetString("msg097", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg098() As String
            Get
                Return ResourceManager.GetString("msg098", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg099() As String
            Get
                Return ResourceManager.GetString("msg099", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg100() As String
            Get
                Return ResourceManager.GetString("msg100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg101() As String
            Get
                Return ResourceManager.GetString("msg101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg102() As String
            Get
                Return ResourceManager.GetString("msg102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg103() As String
            Get
                Return ResourceManager.GetString("msg103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg104() As String
            Get
                Return ResourceManager.GetString("msg104", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg105() As String
            Get
                Return ResourceManager.GetString("msg105", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg106() As String
            Get
                Return ResourceManager.GetString("msg106", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg107() As String
            Get
                Return ResourceManager.GetString("msg107", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg108() As String
            Get
                Return ResourceManager.GetString("msg108", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg109() As String
            Get
                Return ResourceManager.GetString("msg109", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg110() As String
            Get
                Return ResourceManager.GetString("msg110", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg111() As String
            Get
                Return ResourceManager.GetString("msg111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg112() As String
            Get
                Return ResourceManager.GetString("msg112", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg113() As String
            Get
                Return ResourceManager.GetString("msg113", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg114() As String
            Get
                Return ResourceManager.GetString("msg114", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg115() As String
            Get
                Return ResourceManager.GetString("msg115", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg116() As String
            Get
                Return ResourceManager.GetString("msg116", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg117() As String
            Get
                Return ResourceManager.GetString("msg117", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg118() As String
            Get
                Return ResourceManager.GetString("msg118", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg119() As String
            Get
                Return ResourceManager.GetString("msg119", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg120() As String
            Get
                Return ResourceManager.GetString("msg120", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg121() As String
            Get
                Return ResourceManager.GetString("msg121", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg122() As String
            Get
                Return ResourceManager.GetString("msg122", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg126() As String
            Get
                Return ResourceManager.GetString("msg126", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg127() As String
            Get
                Return ResourceManager.GetString("msg127", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
