Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Resource1
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DWR_S03D_Updater_for_User.Resource1", GetType(Resource1).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Channel_Plan_1_2G_ (V3)					    `190911A
        '''
        '''.
        '''</summary>
        Friend Shared ReadOnly Property Channel_Plan_1_2G__V3_190911A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_1_2G__V3_190911A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Channel_Plan_CE2138 's (V3)				`190702A
        '''
        '''.
        '''</summary>
        Friend Shared ReadOnly Property Channel_Plan_CE2138__V3_190702A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_CE2138__V3_190702A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Channel_Plan_CE3351 's (V3)				`190702A
        '''
        '''.
        '''</summary>
        Friend Shared ReadOnly Property Channel_Plan_CE3351__V3_190702A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_CE3351__V3_190702A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Channel_Plan_JB (V3)						`200610A
        '''
        '''.
        '''</summary>
        Friend Shared ReadOnly Property Channel_Plan_JB_V3_200610A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_JB_V3_200610A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Channel_Plan_U1438 's (V3)				`190927A
        '''
        '''.
        '''</summary>
        Friend Shared ReadOnly Property Channel_Plan_U1438__V3_190927A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_U1438__V3_190927A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Channel_Plan_UC90 's (V3)				`200717A
        '''
        '''.
        '''</summary>
        Friend Shared ReadOnly Property Channel_Plan_UC90__V3_200717A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_UC90__V3_200717A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to DWR_S01D_RM_200612A
        '''
        '''.
        '''</summary>
        Friend Shared ReadOnly Property DWR_S01D_RM_200612A() As String
            Get
                Return ResourceManager.GetString("DWR_S01D_RM_200612A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to DWR_S03D_CPU_V1_10_201222A
        '''
        '''.
        '''</summary>
        Friend Shared ReadOnly Property DWR_S03D_CPU_V1_10_201222A() As String
            Get
                Return ResourceManager.GetString("DWR_S03D_CPU_V1_10_201222A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend Shared ReadOnly Property DWR_S03D_FPGA_201005A() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("DWR_S03D_FPGA_201005A", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
    End Class
End Namespace
