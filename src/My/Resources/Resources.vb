' Exposes the program's embedded images as typed read-only properties. All of them are served by
' one ResourceManager, which is built on first use and then reused. Each image property passes its
' own fixed key and the shared resourceCulture field to GetObject, then casts the result to
' Bitmap, so changing Culture affects every later lookup. Callers can name a property directly
' under My.Resources because the module name is hidden. No call order is required, since whichever
' property is read first creates the manager.
Namespace My.Resources

''' <summary>
''' The debugger treats these members as non-user code, so stepping into an image property skips
''' over its body rather than stopping inside it.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
Friend Module Resources
	
	''' <summary>
	''' Stays Nothing until the ResourceManager getter first runs; afterwards it holds the single
	''' manager shared by every property in this module.
	''' </summary>
	Private resourceMan As Global.System.Resources.ResourceManager
	
	''' <summary>
	''' Nothing by default, which makes GetObject fall back to the current thread's CurrentUICulture
	''' on each lookup; only the Culture setter changes it.
	''' </summary>
	Private resourceCulture As Global.System.Globalization.CultureInfo
	
	'''<summary>
	'''  Returns the cached ResourceManager instance used by this class.
	'''</summary>
	<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
		Get
			' Lazy creation: the first read of any image property reaches here with resourceMan
			' still Nothing and builds the manager, and later reads skip straight to the return.
			If Object.ReferenceEquals(resourceMan, Nothing) Then
				' The base name must match the root name of the embedded .resources stream in this
				' module's assembly; a mismatch is not caught here but surfaces as
				' MissingManifestResourceException on the first GetObject call.
				Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("BrinoLix.Resources", GetType(Resources).Assembly)
				' The field is assigned only after the constructor has returned into the local, so
				' it holds either Nothing or a complete manager.
				resourceMan = temp
			End If
			' Every caller receives the same cached instance, so all image properties share the
			' resource sets it has already loaded.
			Return resourceMan
		End Get
	End Property
	
	'''<summary>
	'''  Overrides the current thread's CurrentUICulture property for all
	'''  resource lookups using this strongly typed resource class.
	'''</summary>
	<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Friend Property Culture() As Global.System.Globalization.CultureInfo
		Get
			' Returns Nothing until something assigns a culture, meaning lookups then follow the
			' thread's UI culture.
			Return resourceCulture
		End Get
		Set
			' Because the field is shared, assigning here changes the culture for every later
			' image lookup in the module, from any caller; assigning Nothing restores the
			' thread-culture fallback.
			resourceCulture = value
		End Set
	End Property
	
	''' <summary>
	''' Each image property from here on follows one pattern: look up a fixed key in the shared
	''' manager with the current resourceCulture, then cast to Bitmap.
	''' </summary>
	Friend ReadOnly Property aceptar32x32() As System.Drawing.Bitmap
		Get
			' The string key, not the property name, selects the resource, so renaming the
			' property leaves the lookup unchanged while altering the key makes it miss.
			Dim obj As Object = ResourceManager.GetObject("aceptar32x32", resourceCulture)
			' A key absent from the resources makes GetObject return Nothing, which CType passes
			' through as Nothing; an entry of another type throws InvalidCastException instead.
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property almacen_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("almacen_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property bloquear() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("bloquear", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property caja() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("caja", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property caja_16() As System.Drawing.Bitmap
		Get
			' Here the key contains a hyphen, "caja-16", while the property uses an underscore,
			' because a hyphen is not allowed in a Visual Basic identifier; the same mapping holds
			' for the other hyphenated keys.
			Dim obj As Object = ResourceManager.GetObject("caja-16", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property calculadora_32() As System.Drawing.Bitmap
		Get
			' Another hyphenated key: searching for calculadora_32 finds this property but not the
			' resource entry, which is named calculadora-32.
			Dim obj As Object = ResourceManager.GetObject("calculadora-32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property cancelar_negro_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("cancelar-negro-32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property check() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("check", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property clientes_32() As System.Drawing.Bitmap
		Get
			' This key already uses an underscore, so key and property name match exactly, unlike
			' the hyphenated entries.
			Dim obj As Object = ResourceManager.GetObject("clientes_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property computer16x16() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("computer16x16", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property consulta_documentos_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("consulta_documentos_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property copy() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("copy", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property descarga_motor_access() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("descarga_motor_access", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property DocumentoA4() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("DocumentoA4", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property DocumentoA5() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("DocumentoA5", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property editar32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("editar32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property eliminar32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("eliminar32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property flecha_abajo_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("flecha_abajo_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property licencia_16() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("licencia_16", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property logo_lanletec() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("logo_lanletec", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property lupa16x16() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("lupa16x16", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property mas() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("mas", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property menos() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("menos", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property nueva_compra_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("nueva_compra_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property nueva_factura_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("nueva_factura_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property nuevo_albaran_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("nuevo_albaran_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property nuevo_documento_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("nuevo_documento_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property nuevo_presupuesto_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("nuevo_presupuesto_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property nuevo32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("nuevo32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property open_carpeta() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("open_carpeta", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property paste() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("paste", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property printer_32() As System.Drawing.Bitmap
		Get
			' The resource entry is "printer-32" while the property is printer_32, so a search for
			' either spelling alone finds only one of the two.
			Dim obj As Object = ResourceManager.GetObject("printer-32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property proveedores_32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("proveedores_32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property refrescar1() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("refrescar1", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property salvar() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("salvar", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property user16x16() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("user16x16", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property ver() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("ver", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Friend ReadOnly Property x_cancel() As System.Drawing.Bitmap
		Get
			' Last image property; adding an image means repeating the same lookup-and-cast
			' pattern with the entry's exact key, hyphens included.
			Dim obj As Object = ResourceManager.GetObject("x_cancel", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
End Module
End Namespace
