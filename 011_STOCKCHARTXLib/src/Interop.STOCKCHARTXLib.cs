#pragma warning disable 1591

namespace STOCKCHARTXLib
{
	/// <summary>
	/// ComImport means no managed class implements this interface; a COM object supplies it, and
	/// the Guid is the interface id the runtime asks that object for. InterfaceIsIDispatch makes
	/// every call go through IDispatch::Invoke by DispId rather than through vtable slots, so the
	/// order of members here does not matter but each DispId must match the one the control
	/// exposes. FHidden and FDispatchable copy the type-library flags: the interface is hidden from
	/// browsers and callable through IDispatch. Renumbering any DispId below would send calls to a
	/// different member of the control.
	/// </summary>
	[global::System.Runtime.InteropServices.ComImportAttribute()]
	[global::System.Runtime.InteropServices.GuidAttribute("68A22D73-5C59-47A3-96A0-978E141AACA3")]
	[global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
	[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
	public  interface _DStockChartX
	{
		
		/// <summary>
		/// Adds a value for the named series at the given date; the name travels as a BSTR. JDate
		/// is a double of the same type that ToJulianDate returns, so a date built from year,
		/// month, day and time parts can be passed straight in. Like every member here, it returns
		/// nothing to managed code directly: a failure reported by the control through IDispatch
		/// arrives as a COM exception.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(98)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AppendValue([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, double JDate, double Value);
		
		/// <summary>
		/// Takes the same arguments as AppendValue (series name, double date, value) but has its
		/// own DispId, so it is a separate operation on the control. EditValueByRecord is the
		/// counterpart that picks the point by integer record index instead of by date.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(62)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void EditValue([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, double JDate, double Value);
		
		/// <summary>
		/// Takes only a series name. Compare RemoveSeries, which also takes just a name, and
		/// ClearAllSeries, which takes none; the three have distinct DispIds and are separate
		/// operations on the control.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(63)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ClearValues([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		/// <summary>
		/// Takes no arguments and returns nothing; any effect is inside the COM object. ForcePaint,
		/// ReDrawYScale and RecalculateIndicators are other argument-free or panel-only operations
		/// with their own DispIds, so choosing among them must be based on the control's behavior,
		/// not on this declaration.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(64)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Update();
		
		/// <summary>
		/// Removes by series name; the matching creator is AddSeries, which returns an int.
		/// RemoveAllSeries takes no name and has its own DispId.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(99)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RemoveSeries([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		/// <summary>
		/// ScrollLeft, ScrollRight, ZoomIn and ZoomOut all take one int record count and sit on
		/// consecutive DispIds. The count is a 32-bit int, so values passed from wider types must
		/// fit that range before the call.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(65)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ScrollLeft(int Records);
		
		[System.Runtime.InteropServices.DispIdAttribute(66)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ScrollRight(int Records);
		
		[System.Runtime.InteropServices.DispIdAttribute(67)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ZoomIn(int Records);
		
		[System.Runtime.InteropServices.DispIdAttribute(68)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ZoomOut(int Records);
		
		/// <summary>
		/// Reads a value by series name and integer record index and returns a double.
		/// GetValueByJDate is the same lookup keyed by a double date instead of a record, and
		/// GetRecordByJDate converts a date to the record index this method expects.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(69)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetValue([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, int Record);
		
		[System.Runtime.InteropServices.DispIdAttribute(70)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetValueByJDate([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, double JDate);
		
		/// <summary>
		/// Takes six ints (year, month, day, hour, minute, second as named) and returns a double.
		/// That double is the type the JDate parameters of AppendValue, EditValue, GetValueByJDate,
		/// AppendValueAsTick and GetRecordByJDate accept, so this method is how a managed caller
		/// builds such an argument without its own date arithmetic.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(71)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double ToJulianDate(int nYear, int nMonth, int nDay, int nUHour, int nUMinute, int nUSecond);
		
		/// <summary>
		/// Converts the other way from ToJulianDate, but returns a BSTR string rather than date
		/// parts. The return attribute tells the marshaler to read the result as a BSTR and free it
		/// after making the managed string.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(72)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
		string FromJulianDate(double JulianDate);
		
		/// <summary>
		/// Takes a series name, a SeriesType value and a panel number, and returns an int.
		/// AddChartPanel returns an int as well, so a panel created there can be passed here as
		/// Panel. The name given here is the string later calls use to refer to this series.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(100)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int AddSeries([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, STOCKCHARTXLib.SeriesType Type, int Panel);
		
		/// <summary>
		/// Takes no arguments and returns an int; the int is the kind of value the Panel parameters
		/// of AddSeries, AddStaticText, DrawTrendLine and the y-scale methods take.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(73)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int AddChartPanel();
		
		[System.Runtime.InteropServices.DispIdAttribute(74)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ResetZoom();
		
		[System.Runtime.InteropServices.DispIdAttribute(75)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RemoveAllSeries();
		
		[System.Runtime.InteropServices.DispIdAttribute(76)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ZoomUserDefined();
		
		/// <summary>
		/// SaveFile and LoadFile take a file name as BSTR and return an int. The int comes back
		/// from the control as is; this declaration attaches no meaning to particular values, so
		/// callers must check it against the control's own convention.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(77)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int SaveFile([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName);
		
		[System.Runtime.InteropServices.DispIdAttribute(78)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int LoadFile([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName);
		
		[System.Runtime.InteropServices.DispIdAttribute(79)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ClearDrawings();
		
		/// <summary>
		/// Takes a series name (here called Series) and a double value; unlike AppendValue there is
		/// no date argument.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(80)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ShowLastTick([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series, double Value);
		
		[System.Runtime.InteropServices.DispIdAttribute(81)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ReDrawYScale(int Panel);
		
		/// <summary>
		/// Maps a series name to an int panel, the same kind of int that AddSeries and
		/// AddChartPanel deal in.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(82)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetPanelBySeriesName([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series);
		
		[System.Runtime.InteropServices.DispIdAttribute(83)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void PrintChart();
		
		[System.Runtime.InteropServices.DispIdAttribute(84)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RemoveSymbolObject([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// Places a symbol at a panel, value and record, identified by a string Key and carrying
		/// display Text. SymbolType selects the symbol; AddSymbolObjectFromFile is the variant that
		/// takes a file name instead of a SymbolType. The Key is what RemoveSymbolObject and the
		/// ObjectType-plus-Key accessors below take to find it again.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(85)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AddSymbolObject(int Panel, double Value, int Record, STOCKCHARTXLib.SymbolType Type, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text);
		
		/// <summary>
		/// Unlike AddSymbolObject it takes no panel, value or record, only a SymbolType, Key and
		/// Text, so the position is not supplied by the caller through this call.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(86)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AddUserSymbolObject(STOCKCHARTXLib.SymbolType Type, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text);
		
		/// <summary>
		/// Color is an OLE_COLOR carried as uint, which matches how ObjectColor and
		/// SetSeriesUpDownColors take colors; SeriesColor and BarColor use plain int instead, so a
		/// value may need a cast when copied between the two groups. X and Y are int coordinates
		/// and Selectable is marshaled as a COM boolean.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(87)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AddStaticText(int Panel, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint Color, bool Selectable, int X, int Y);
		
		[System.Runtime.InteropServices.DispIdAttribute(88)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AddUserDefinedText([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// Removes any object kind by its ObjectType and Key pair; the same pair addresses the
		/// object in the Object* accessors and in SetObjectPosition.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(89)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RemoveObject(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// AddUserTrendLine takes only a Key, while DrawTrendLine takes a panel, two value/record
		/// endpoints and a Key; both give a key that the ObjectType-plus-Key members can use.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(90)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AddUserTrendLine([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// Takes only a file name as BSTR and returns nothing, unlike SaveFile, which returns an
		/// int.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(91)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SaveChartBitmap([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName);
		
		/// <summary>
		/// Returns the double date stored at a record of the named series, the inverse direction of
		/// GetRecordByJDate.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(92)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetJDate([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, int Record);
		
		[System.Runtime.InteropServices.DispIdAttribute(93)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ForcePaint();
		
		/// <summary>
		/// GetXPixel maps an int record to an int pixel, and GetYPixel maps a double value to an
		/// int pixel. GetYValueByPixel goes back from a pixel to a value; there is no matching
		/// pixel-to-record method among these members.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(94)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetXPixel(int Record);
		
		/// <summary>
		/// get_PanelY1 and set_PanelY1 are the two accessors of one parameterized COM property:
		/// both carry DispId 150, and the runtime tells them apart by invoking it as a property get
		/// or a property put. SpecialName marks them as accessor methods; C# cannot declare an
		/// indexed property on an interface, so callers use these methods. Panel is the index and
		/// p1 is the new value.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(150)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		int get_PanelY1(int Panel);
		
		[System.Runtime.InteropServices.DispIdAttribute(150)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_PanelY1(int Panel, int p1);
		
		/// <summary>
		/// Second accessor pair on its own DispId (151), with the same Panel-indexed shape as
		/// PanelY1.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(151)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		int get_PanelY2(int Panel);
		
		[System.Runtime.InteropServices.DispIdAttribute(151)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_PanelY2(int Panel, int p1);
		
		/// <summary>
		/// Reads an object's color as an OLE_COLOR uint, with the object chosen by ObjectType and
		/// Key. The return attribute only carries the OLE_COLOR alias name; it does not change the
		/// 32-bit unsigned representation.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(152)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		[return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
		uint get_ObjectColor(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// Setter for DispId 152; the value comes last as p2 after the two index arguments, so
		/// argument order is ObjectType, Key, then color.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(152)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_ObjectColor(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint p2);
		
		/// <summary>
		/// Boolean property indexed by ObjectType and Key; the get and put share DispId 153, and
		/// the value is marshaled as a COM boolean in both directions.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(153)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		bool get_ObjectSelectable(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		[System.Runtime.InteropServices.DispIdAttribute(153)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_ObjectSelectable(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, bool p2);
		
		/// <summary>
		/// Property indexed by series name whose value is a SeriesType, the same enum AddSeries
		/// takes, so the type given at creation can be read back or changed here.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(154)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		STOCKCHARTXLib.SeriesType get_SeriesType([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		[System.Runtime.InteropServices.DispIdAttribute(154)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_SeriesType([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, STOCKCHARTXLib.SeriesType p1);
		
		/// <summary>
		/// SeriesStyle is a plain int indexed by series name, not an enum, so the set of valid
		/// values is not limited by this declaration.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(155)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		int get_SeriesStyle([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		[System.Runtime.InteropServices.DispIdAttribute(155)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_SeriesStyle([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, int p1);
		
		/// <summary>
		/// Text property indexed by ObjectType and a string named Name here, where sibling members
		/// call the same argument Key; the position, not the name, is what the dispatch call uses.
		/// Both value directions are BSTR.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(156)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
		string get_ObjectText(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		[System.Runtime.InteropServices.DispIdAttribute(156)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_ObjectText(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string p2);
		
		/// <summary>
		/// ObjectWeight and ObjectStyle are int properties with the same ObjectType-plus-Name index
		/// as ObjectText, on DispIds 157 and 158.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(157)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		int get_ObjectWeight(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		[System.Runtime.InteropServices.DispIdAttribute(157)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_ObjectWeight(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, int p2);
		
		[System.Runtime.InteropServices.DispIdAttribute(158)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		int get_ObjectStyle(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		[System.Runtime.InteropServices.DispIdAttribute(158)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_ObjectStyle(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, int p2);
		
		/// <summary>
		/// Boolean property indexed by series name on DispId 159.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(159)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		bool get_ShareScale([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series);
		
		[System.Runtime.InteropServices.DispIdAttribute(159)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_ShareScale([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series, bool p1);
		
		/// <summary>
		/// SeriesColor is an int, not an OLE_COLOR uint like ObjectColor, so a color from the uint
		/// members needs a conversion before it is stored here.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(160)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		int get_SeriesColor([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		[System.Runtime.InteropServices.DispIdAttribute(160)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_SeriesColor([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, int p1);
		
		[System.Runtime.InteropServices.DispIdAttribute(95)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetYPixel(double Value);
		
		/// <summary>
		/// Property indexed by both a record and a series name, in that order, with an int color
		/// value. ResetBarColors takes no arguments and has its own DispId.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(161)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		int get_BarColor(int Record, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		[System.Runtime.InteropServices.DispIdAttribute(161)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_BarColor(int Record, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, int p2);
		
		/// <summary>
		/// Draws a line between two points, each given as a value and a record, on one panel, and
		/// names it with Key. The value comes before the record in each pair, which is the reverse
		/// of the record-then-value order used by GetXPixel and GetYPixel pairs, so callers must
		/// keep the argument order exactly.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(96)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void DrawTrendLine(int Panel, double LeftValue, int LeftRecord, double RightValue, int RightRecord, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// Adds an indicator chosen by the Indicator enum under a string Key on a panel and returns
		/// a COM boolean. UserParams is a boolean flag passed as is; the IndProp accessors below
		/// read and write the indicator's parameters by the same Key.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(97)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool AddIndicatorSeries(STOCKCHARTXLib.Indicator IndicatorType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, int Panel, bool UserParams);
		
		/// <summary>
		/// The IndPropStr, IndPropDbl and IndPropInt accessors all take an indicator Key and a
		/// 16-bit short ParamNum, so a parameter number above 32767 cannot be passed. Each type has
		/// its own DispId (162, 163, 164), and IndPropInt's value is also a short, so an int value
		/// must fit 16 bits before the call.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(162)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
		string get_IndPropStr([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, short ParamNum);
		
		[System.Runtime.InteropServices.DispIdAttribute(162)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_IndPropStr([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, short ParamNum, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string p2);
		
		[System.Runtime.InteropServices.DispIdAttribute(163)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		double get_IndPropDbl([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, short ParamNum);
		
		[System.Runtime.InteropServices.DispIdAttribute(163)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_IndPropDbl([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, short ParamNum, double p2);
		
		[System.Runtime.InteropServices.DispIdAttribute(164)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		short get_IndPropInt([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, short ParamNum);
		
		[System.Runtime.InteropServices.DispIdAttribute(164)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_IndPropInt([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, short ParamNum, short p2);
		
		/// <summary>
		/// Takes a help file name as BSTR and an int topic number; both are passed through
		/// unchanged.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(101)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ShowHelp([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string chmFileName, int helpTopic);
		
		[System.Runtime.InteropServices.DispIdAttribute(102)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ShowIndicatorDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// AddHorizontalLine and RemoveHorizontalLine take the same panel and double value; any
		/// match between them happens inside the control, so comparing doubles for equality there
		/// means the exact same value should be passed to remove a line.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(103)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AddHorizontalLine(int Panel, double Value);
		
		[System.Runtime.InteropServices.DispIdAttribute(104)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RemoveHorizontalLine(int Panel, double Value);
		
		/// <summary>
		/// Property indexed by an int Index with a double value, on DispId 165; the meaning of each
		/// index is decided by the control.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(165)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		double get_PriceStyleParam(int Index);
		
		[System.Runtime.InteropServices.DispIdAttribute(165)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_PriceStyleParam(int Index, double p1);
		
		/// <summary>
		/// EnumIndicators, EnumPriceStyles and EnumSeries take no arguments and return nothing, so
		/// any enumerated results do not come back through these calls.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(105)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void EnumIndicators();
		
		/// <summary>
		/// Sets a panel's y-range with Max before Min; swapping the two arguments changes what is
		/// passed, since both are plain doubles. ResetYScale takes only the panel.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(106)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SetYScale(int Panel, double Max, double Min);
		
		[System.Runtime.InteropServices.DispIdAttribute(107)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ResetYScale(int Panel);
		
		[System.Runtime.InteropServices.DispIdAttribute(108)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void EnumPriceStyles();
		
		/// <summary>
		/// GetMaxValue and GetMinValue take a series name and return a double; GetVisibleMaxValue
		/// and GetVisibleMinValue are separate members with their own DispIds and the same
		/// signature.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(109)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetMaxValue([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series);
		
		/// <summary>
		/// Same leading arguments as AddSymbolObject (panel, value, record) but the symbol comes
		/// from a file name instead of a SymbolType; Key and Text follow as in AddSymbolObject.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(110)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AddSymbolObjectFromFile(int Panel, double Value, int Record, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text);
		
		[System.Runtime.InteropServices.DispIdAttribute(111)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetMinValue([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series);
		
		/// <summary>
		/// GetObjectStartRecord, GetObjectEndRecord, GetObjectStartValue and GetObjectEndValue each
		/// read one of the four coordinates an object has, addressed by ObjectType and Key.
		/// SetObjectPosition writes all four at once in the order start record, start value, end
		/// record, end value.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(112)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetObjectStartRecord(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		[System.Runtime.InteropServices.DispIdAttribute(113)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetObjectEndRecord(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		[System.Runtime.InteropServices.DispIdAttribute(114)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetObjectStartValue(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		[System.Runtime.InteropServices.DispIdAttribute(115)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetObjectEndValue(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// Same signature as AppendValue but a separate DispId (116), so it is a distinct operation
		/// on the control.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(116)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AppendValueAsTick([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, double JDate, double Value);
		
		/// <summary>
		/// Maps a double date to an int record index, the index type taken by GetValue, GetJDate
		/// and EditValueByRecord.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(117)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetRecordByJDate(double JDate);
		
		/// <summary>
		/// Takes one series name and two OLE_COLOR uints in the order up color, then down color.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(118)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SetSeriesUpDownColors([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint UpColor, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint DownColor);
		
		/// <summary>
		/// Repositions an object found by ObjectType and Key; note the record-then-value order for
		/// each end, unlike DrawTrendLine's value-then-record order.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(119)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SetObjectPosition(STOCKCHARTXLib.ObjectType ObjectType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, int StartRecord, double StartValue, int EndRecord, double EndValue);
		
		/// <summary>
		/// Boolean visibility property indexed by series name on DispId 166.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(166)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		bool get_SeriesVisible([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
		
		[System.Runtime.InteropServices.DispIdAttribute(166)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_SeriesVisible([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, bool p1);
		
		[System.Runtime.InteropServices.DispIdAttribute(120)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetYValueByPixel(int Pixel);
		
		/// <summary>
		/// Read-only indexed property: only a getter is declared for DispId 167, so a series name
		/// can be read by int Index but not set through this interface. The result is a BSTR
		/// converted to a managed string.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(167)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
		string get_SeriesName(int Index);
		
		/// <summary>
		/// Counts by Indicator enum value and returns an int.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(121)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetIndicatorCountByType(STOCKCHARTXLib.Indicator IndicatorType);
		
		[System.Runtime.InteropServices.DispIdAttribute(122)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ResetBarColors();
		
		/// <summary>
		/// The GetPriceStyleValue1, 2 and 3 methods read by int record, and the ByJDate1, 2 and 3
		/// methods read by double date; their DispIds are not in name order (123 to 128 are
		/// interleaved), so each name must keep its own id.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(123)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetPriceStyleValueByJDate2(double JDate);
		
		[System.Runtime.InteropServices.DispIdAttribute(124)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetPriceStyleValue1(int Record);
		
		[System.Runtime.InteropServices.DispIdAttribute(125)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetPriceStyleValue2(int Record);
		
		[System.Runtime.InteropServices.DispIdAttribute(126)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetPriceStyleValueByJDate1(double JDate);
		
		[System.Runtime.InteropServices.DispIdAttribute(127)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetPriceStyleValueByJDate3(double JDate);
		
		[System.Runtime.InteropServices.DispIdAttribute(128)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetPriceStyleValue3(int Record);
		
		[System.Runtime.InteropServices.DispIdAttribute(129)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void EnumSeries();
		
		/// <summary>
		/// Moves a named series from one panel number to another; both panels are passed as ints.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(130)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void MoveSeries([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, int FromPanel, int ToPanel);
		
		/// <summary>
		/// Edits by record index rather than by date as EditValue does; Record is the same index
		/// GetRecordByJDate produces.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(131)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void EditValueByRecord([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, int Record, double Value);
		
		[System.Runtime.InteropServices.DispIdAttribute(132)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RecalculateIndicators();
		
		/// <summary>
		/// Takes a StudyType and a Key; LineStudyParam below reads and writes the study's
		/// parameters by that Key and a short parameter number.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(133)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void DrawLineStudy(STOCKCHARTXLib.StudyType Type, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// CrossOverRecord returns an int and CrossOverValue a double for the same arguments: a
		/// starting record and two series names, in the same order in both.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(134)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int CrossOverRecord(int Record, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series1, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series2);
		
		[System.Runtime.InteropServices.DispIdAttribute(135)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double CrossOverValue(int Record, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series1, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series2);
		
		/// <summary>
		/// Double-valued property indexed by a Key and a short ParamNum on DispId 168, the same
		/// indexing shape as the IndProp accessors.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(168)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		double get_LineStudyParam([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, short ParamNum);
		
		[System.Runtime.InteropServices.DispIdAttribute(168)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_LineStudyParam([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, short ParamNum, double p2);
		
		/// <summary>
		/// Takes a Key only, not an ObjectType, and returns a COM boolean.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(136)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool IsSelected([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
		
		/// <summary>
		/// SaveGeneralTemplate, LoadGeneralTemplate, SaveObjectTemplate and LoadObjectTemplate all
		/// take a file name and return an int, like SaveFile and LoadFile, and each has its own
		/// DispId.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(137)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int SaveGeneralTemplate([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName);
		
		[System.Runtime.InteropServices.DispIdAttribute(138)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int LoadGeneralTemplate([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName);
		
		[System.Runtime.InteropServices.DispIdAttribute(139)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int SaveObjectTemplate([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName);
		
		[System.Runtime.InteropServices.DispIdAttribute(140)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int LoadObjectTemplate([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName);
		
		/// <summary>
		/// Counts objects of one ObjectType and returns an int.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(141)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetObjectCount(STOCKCHARTXLib.ObjectType Type);
		
		[System.Runtime.InteropServices.DispIdAttribute(142)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ClearAllSeries();
		
		/// <summary>
		/// The three AddCustomIndDlgIndProp methods take an indicator name, a ParamType and a
		/// default value in string, int or double form, and return a 16-bit short. The Int variant
		/// takes a 32-bit default even though IndPropInt stores a short.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(143)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		short AddCustomIndDlgIndPropStr([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string IndicatorName, STOCKCHARTXLib.ParamType ParamType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DefValue);
		
		[System.Runtime.InteropServices.DispIdAttribute(144)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		short AddCustomIndDlgIndPropInt([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string IndicatorName, STOCKCHARTXLib.ParamType ParamType, int DefValue);
		
		[System.Runtime.InteropServices.DispIdAttribute(145)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		short AddCustomIndDlgIndPropDbl([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string IndicatorName, STOCKCHARTXLib.ParamType ParamType, double DefValue);
		
		/// <summary>
		/// Data is marshaled as UnmanagedType.Struct, which for an object parameter means a COM
		/// VARIANT, so whatever managed value is passed is wrapped in a VARIANT (an array becomes a
		/// SAFEARRAY inside it). Append is a COM boolean flag; the int result is returned
		/// unchanged.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(146)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int SetCustomIndicatorData([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string IndicatorName, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Data, bool Append);
		
		/// <summary>
		/// ZOrder is indexed by Key first and ObjectType second, the reverse of the
		/// ObjectType-then-Key order used by ObjectColor, ObjectText and the other Object*
		/// accessors; arguments must follow this order.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(169)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		STOCKCHARTXLib.ZOrder get_ObjectZOrder([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, STOCKCHARTXLib.ObjectType ObjectType);
		
		[System.Runtime.InteropServices.DispIdAttribute(169)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_ObjectZOrder([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, STOCKCHARTXLib.ObjectType ObjectType, STOCKCHARTXLib.ZOrder p2);
		
		/// <summary>
		/// FillStyle uses the same Key-then-ObjectType index order as ObjectZOrder, with a
		/// FillStyle enum value on DispId 170.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(170)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		STOCKCHARTXLib.FillStyle get_ObjectFillStyle([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, STOCKCHARTXLib.ObjectType ObjectType);
		
		[System.Runtime.InteropServices.DispIdAttribute(170)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		void set_ObjectFillStyle([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key, STOCKCHARTXLib.ObjectType ObjectType, STOCKCHARTXLib.FillStyle p2);
		
		[System.Runtime.InteropServices.DispIdAttribute(147)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetVisibleMaxValue([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series);
		
		[System.Runtime.InteropServices.DispIdAttribute(148)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double GetVisibleMinValue([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Series);
		
		/// <summary>
		/// The only negative DispId in the interface; negative ids are the range OLE reserves for
		/// standard members, so this one does not follow the numbering of the rest.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(-552)]
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AboutBox();
	}
}

#pragma warning restore 1591
