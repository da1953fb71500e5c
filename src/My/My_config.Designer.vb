Namespace My
	
	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.7.0.0"),  _
	 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Partial Friend NotInheritable Class MySettings
		Inherits Global.System.Configuration.ApplicationSettingsBase
		
		Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
		
		Public Shared ReadOnly Property [Default]() As MySettings
			Get
				Return defaultInstance
			End Get
		End Property
		
		<Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("SteelBlue")>  _
		Public ReadOnly Property ColorFormPrincipal() As Global.System.Drawing.Color
			Get
				Return CType(Me("ColorFormPrincipal"),Global.System.Drawing.Color)
			End Get
		End Property
		
		<Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
		Public ReadOnly Property ColorLabelPrincipal() As Global.System.Drawing.Color
			Get
				Return CType(Me("ColorLabelPrincipal"),Global.System.Drawing.Color)
			End Get
		End Property
		
		<Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("SlateGray")>  _
		Public ReadOnly Property ColorPanel() As Global.System.Drawing.Color
			Get
				Return CType(Me("ColorPanel"),Global.System.Drawing.Color)
			End Get
		End Property
		
		<Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("Maroon")>  _
		Public ReadOnly Property ColorFormFactura() As Global.System.Drawing.Color
			Get
				Return CType(Me("ColorFormFactura"),Global.System.Drawing.Color)
			End Get
		End Property
		
		<Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("Green")>  _
		Public ReadOnly Property ColorFormPresupuesto() As Global.System.Drawing.Color
			Get
				Return CType(Me("ColorFormPresupuesto"),Global.System.Drawing.Color)
			End Get
		End Property
		
		<Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("Orange")>  _
		Public ReadOnly Property ColorFormAlbaran() As Global.System.Drawing.Color
			Get
				Return CType(Me("ColorFormAlbaran"),Global.System.Drawing.Color)
			End Get
		End Property
		
		<Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("CadetBlue")>  _
		Public ReadOnly Property ColorFormCompra() As Global.System.Drawing.Color
			Get
				Return CType(Me("ColorFormCompra"),Global.System.Drawing.Color)
			End Get
		End Property
		
		<Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("DeepPink")>  _
		Public ReadOnly Property ColorFormBono() As Global.System.Drawing.Color
			Get
				Return CType(Me("ColorFormBono"),Global.System.Drawing.Color)
			End Get
		End Property
		
		<Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("OrangeRed")>  _
		Public ReadOnly Property ColorFormTarjeta() As Global.System.Drawing.Color
			Get
				Return CType(Me("ColorFormTarjeta"),Global.System.Drawing.Color)
			End Get
		End Property
	End Class
	
	<Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
	 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Friend Module MySettingsProperty
		
		<Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
		Friend ReadOnly Property Settings() As Global.BrinoLix.My.MySettings
			Get
				Return Global.BrinoLix.My.MySettings.Default
			End Get
		End Property
	End Module
End Namespace
