/*
 * Wraps a hosted scheduling ActiveX control so managed code can read and write its indexed
 * time-scale and bar settings and receive its events. Each accessor first checks the ocx field,
 * which AttachInterfaces fills by casting the object from GetOcx, and throws
 * InvalidActiveXStateException when it is null; otherwise it forwards the index and value to the
 * same-named member of the COM interface. Color getters turn the control's raw uint into a
 * System.Drawing.Color, while color setters still take the raw uint. CreateSink connects the
 * control's event interface to a multicaster built around this control and keeps the cookie that
 * DetachSink later disconnects, and the RaiseOn methods pass those events on to subscribed
 * handlers.
 */
namespace AxSCHEDOCXLib {
    
    
    public partial class AxSchedOCX : ActiveX.AxHost {
        
        /// <summary>
        /// Like every accessor below, this takes an index that picks which entry the control should
        /// change and passes it through untouched; no range check happens on the managed side, so
        /// whether an out-of-range index is accepted or rejected is left entirely to the control.
        /// </summary>
        public virtual void set_TSMinorFontSizePercent(short index, short param0) {
        // The ocx field is null until AttachInterfaces succeeds, so calling any accessor before
        // the control is created, or after that cast failed, lands here instead of dereferencing
        // null.
        if ((this.ocx == null)) {
        // The first argument carries the member name, so the exception message tells the caller
        // exactly which accessor was used too early; the invoke kind is MethodInvoke even for
        // these property-style getters and setters.
        throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMinorFontSizePercent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        // The value is not cached in this wrapper; the control stores it, so a later
        // get_TSMinorFontSizePercent with the same index reads back whatever the control kept
        // rather than a managed copy.
        this.ocx.set_TSMinorFontSizePercent(index, param0);
    }
    
    /// <summary>
    /// Bold is reported as the short the COM interface returns, not converted to bool, so callers
    /// compare against the control's own numeric values.
    /// </summary>
    public virtual short get_TSMinorFontBold(short index) {
    if ((this.ocx == null)) {
    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMinorFontBold", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
    }
    // The short comes back exactly as the control reported it; an exception thrown by the COM call
    // is not caught here and reaches the caller unchanged.
    short RetVal = this.ocx.get_TSMinorFontBold(index);
    return RetVal;
    }
    
    /// <summary>
    /// Each getter and setter pair for one setting takes the same short index, so
    /// set_TSMinorFontBold(i, v) followed by get_TSMinorFontBold(i) addresses one and the same
    /// entry in the control.
    /// </summary>
    public virtual void set_TSMinorFontBold(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMinorFontBold", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMinorFontBold(index, param0);
    }
    
    public virtual short get_TSMinorFontItalic(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMinorFontItalic", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMinorFontItalic(index);
        return RetVal;
    }
    
    public virtual void set_TSMinorFontItalic(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMinorFontItalic", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMinorFontItalic(index, param0);
    }
    
    public virtual short get_TSMinorFontOrient(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMinorFontOrient", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMinorFontOrient(index);
        return RetVal;
    }
    
    public virtual void set_TSMinorFontOrient(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMinorFontOrient", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMinorFontOrient(index, param0);
    }
    
    /// <summary>
    /// The format is a short code, not a format string, and it is passed through without being
    /// interpreted here.
    /// </summary>
    public virtual short get_TSMinorFormat(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMinorFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMinorFormat(index);
        return RetVal;
    }
    
    public virtual void set_TSMinorFormat(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMinorFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMinorFormat(index, param0);
    }
    
    public virtual short get_TSMinorGrid(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMinorGrid", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMinorGrid(index);
        return RetVal;
    }
    
    public virtual void set_TSMinorGrid(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMinorGrid", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMinorGrid(index, param0);
    }
    
    /// <summary>
    /// TSRulerLarge and TSRulerSmall forward to separate COM members; this wrapper ties neither to
    /// the other, so any relation between them is kept by the control, not here.
    /// </summary>
    public virtual short get_TSRulerLarge(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSRulerLarge", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSRulerLarge(index);
        return RetVal;
    }
    
    public virtual void set_TSRulerLarge(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSRulerLarge", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSRulerLarge(index, param0);
    }
    
    public virtual short get_TSRulerSmall(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSRulerSmall", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSRulerSmall(index);
        return RetVal;
    }
    
    public virtual void set_TSRulerSmall(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSRulerSmall", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSRulerSmall(index, param0);
    }
    
    /// <summary>
    /// Color getters differ from the short getters: the control hands back an unsigned OLE color,
    /// and this method converts it before returning, so callers receive a System.Drawing.Color
    /// rather than the raw number.
    /// </summary>
    public virtual System.Drawing.Color get_TSRulerColor(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSRulerColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        // RetVal here is the raw uint as the control reports it, before any conversion.
        uint RetVal = this.ocx.get_TSRulerColor(index);
        // GetColorFromOleColor, from the ActiveX.AxHost base, turns that uint into a Color;
        // nothing is cached, so the conversion runs again on every call.
        return ActiveX.AxHost.GetColorFromOleColor(RetVal);
    }
    
    /// <summary>
    /// The setter takes the raw uint rather than a Color, so a caller holding a Color converts it
    /// first, for example with System.Drawing.ColorTranslator.ToOle and a cast to uint: Color.Red
    /// gives 255, because the OLE layout keeps red in the low byte and blue in the third byte.
    /// </summary>
    public virtual void set_TSRulerColor(short index, uint param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSRulerColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        // The uint reaches the control unchanged; reading it back through get_TSRulerColor runs it
        // through the color conversion again, so the caller sees a Color, not the number it passed
        // in.
        this.ocx.set_TSRulerColor(index, param0);
    }
    
    /// <summary>
    /// Date and time settings travel as strings in both directions; no parsing or formatting
    /// happens in this wrapper, so the text format is whatever the control produces and accepts.
    /// </summary>
    public virtual string get_TSDateTimeBeg(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSDateTimeBeg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        string RetVal = this.ocx.get_TSDateTimeBeg(index);
        return RetVal;
    }
    
    /// <summary>
    /// The string is forwarded as given, null included; whether an empty or null string is accepted
    /// is decided by the control, not by this method.
    /// </summary>
    public virtual void set_TSDateTimeBeg(short index, string param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSDateTimeBeg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSDateTimeBeg(index, param0);
    }
    
    public virtual string get_TSDateTimeEnd(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSDateTimeEnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        string RetVal = this.ocx.get_TSDateTimeEnd(index);
        return RetVal;
    }
    
    public virtual void set_TSDateTimeEnd(short index, string param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSDateTimeEnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSDateTimeEnd(index, param0);
    }
    
    /// <summary>
    /// TSDateTimeView is a separate string from TSDateTimeBeg and TSDateTimeEnd; this wrapper
    /// relates none of the three to the others, so any consistency among them is up to the caller
    /// or the control.
    /// </summary>
    public virtual string get_TSDateTimeView(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSDateTimeView", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        string RetVal = this.ocx.get_TSDateTimeView(index);
        return RetVal;
    }
    
    public virtual void set_TSDateTimeView(short index, string param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSDateTimeView", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSDateTimeView(index, param0);
    }
    
    /// <summary>
    /// Bar accessors follow the same guard-then-forward pattern as the time-scale ones, with the
    /// index going to the Bar members of the COM interface and the name coming back as the
    /// control's string.
    /// </summary>
    public virtual string get_BarName(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        string RetVal = this.ocx.get_BarName(index);
        return RetVal;
    }
    
    public virtual void set_BarName(short index, string param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarName(index, param0);
    }
    
    public virtual short get_BarSize(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarSize(index);
        return RetVal;
    }
    
    /// <summary>
    /// Size and offset are plain shorts, so the parameter type alone limits them to -32768 through
    /// 32767 before the call; a larger number such as 40000 cannot be passed without an explicit
    /// cast that wraps it.
    /// </summary>
    public virtual void set_BarSize(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarSize(index, param0);
    }
    
    public virtual short get_BarOffset(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarOffset(index);
        return RetVal;
    }
    
    public virtual void set_BarOffset(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarOffset(index, param0);
    }
    
    public virtual System.Drawing.Color get_BarColor(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        uint RetVal = this.ocx.get_BarColor(index);
        return ActiveX.AxHost.GetColorFromOleColor(RetVal);
    }
    
    /// <summary>
    /// As with the ruler color, BarColor is read as a Color but written as a uint, so code that
    /// copies a bar color from one index to another has to convert the returned Color back to an
    /// OLE value before passing it to this setter.
    /// </summary>
    public virtual void set_BarColor(short index, uint param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarColor(index, param0);
    }
    
    public virtual short get_BarPattern(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarPattern", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarPattern(index);
        return RetVal;
    }
    
    public virtual void set_BarPattern(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarPattern", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarPattern(index, param0);
    }
    
    /// <summary>
    /// Adjustable comes back as a short like the other flag-style members; nothing here maps it to
    /// bool.
    /// </summary>
    public virtual short get_BarAdjustable(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarAdjustable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarAdjustable(index);
        return RetVal;
    }
    
    public virtual void set_BarAdjustable(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarAdjustable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarAdjustable(index, param0);
    }
    
    public virtual short get_BarTextPosition(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarTextPosition", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarTextPosition(index);
        return RetVal;
    }
    
    public virtual void set_BarTextPosition(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarTextPosition", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarTextPosition(index, param0);
    }
    
    public virtual short get_BarTextField(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarTextField", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarTextField(index);
        return RetVal;
    }
    
    public virtual void set_BarTextField(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarTextField", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarTextField(index, param0);
    }
    
    /// <summary>
    /// BarTextFormat is a string, while BarTextField and BarTextPosition are shorts; all three are
    /// forwarded without interpretation.
    /// </summary>
    public virtual string get_BarTextFormat(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarTextFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        string RetVal = this.ocx.get_BarTextFormat(index);
        return RetVal;
    }
    
    public virtual void set_BarTextFormat(short index, string param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarTextFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarTextFormat(index, param0);
    }
    
    public virtual short get_BarTextClip(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarTextClip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarTextClip(index);
        return RetVal;
    }
    
    public virtual void set_BarTextClip(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarTextClip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarTextClip(index, param0);
    }
    
    /// <summary>
    /// Font color follows the same pattern: a raw uint from the control, converted by
    /// GetColorFromOleColor before it reaches the caller.
    /// </summary>
    public virtual System.Drawing.Color get_BarFontColor(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarFontColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        uint RetVal = this.ocx.get_BarFontColor(index);
        return ActiveX.AxHost.GetColorFromOleColor(RetVal);
    }
    
    /// <summary>
    /// The font color is written as the raw uint, matching the other color setters rather than the
    /// Color that the getter returns.
    /// </summary>
    public virtual void set_BarFontColor(short index, uint param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarFontColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarFontColor(index, param0);
    }
    
    /// <summary>
    /// The font name is exposed as a short, not a string, so it is a number the control interprets;
    /// this wrapper passes it on without mapping it to any font.
    /// </summary>
    public virtual short get_BarFontName(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarFontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarFontName(index);
        return RetVal;
    }
    
    public virtual void set_BarFontName(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarFontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarFontName(index, param0);
    }
    
    /// <summary>
    /// Percent values are passed as shorts with no scaling, so a caller passing 150 has exactly 150
    /// sent to the control.
    /// </summary>
    public virtual short get_BarFontSizePercent(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarFontSizePercent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarFontSizePercent(index);
        return RetVal;
    }
    
    public virtual void set_BarFontSizePercent(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_BarFontSizePercent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_BarFontSizePercent(index, param0);
    }
    
    public virtual short get_BarFontBold(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_BarFontBold", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_BarFontBold(index);
        return RetVal;
    }
    
    public virtual short get_TSThumbWindow(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSThumbWindow", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSThumbWindow(index);
        return RetVal;
    }
    
    public virtual void set_TSThumbWindow(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSThumbWindow", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSThumbWindow(index, param0);
    }
    
    /// <summary>
    /// Background color uses the same split as the other colors: Color on the way out, raw uint on
    /// the way in.
    /// </summary>
    public virtual System.Drawing.Color get_TSBackColor(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSBackColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        uint RetVal = this.ocx.get_TSBackColor(index);
        return ActiveX.AxHost.GetColorFromOleColor(RetVal);
    }
    
    public virtual void set_TSBackColor(short index, uint param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSBackColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSBackColor(index, param0);
    }
    
    public virtual short get_TSBevel(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSBevel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSBevel(index);
        return RetVal;
    }
    
    public virtual void set_TSBevel(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSBevel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSBevel(index, param0);
    }
    
    public virtual System.Drawing.Color get_TSGridColor(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSGridColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        uint RetVal = this.ocx.get_TSGridColor(index);
        return ActiveX.AxHost.GetColorFromOleColor(RetVal);
    }
    
    public virtual void set_TSGridColor(short index, uint param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSGridColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSGridColor(index, param0);
    }
    
    /// <summary>
    /// Thickness is a short forwarded as is; no minimum or maximum is enforced in this wrapper.
    /// </summary>
    public virtual short get_TSGridThickness(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSGridThickness", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSGridThickness(index);
        return RetVal;
    }
    
    public virtual void set_TSGridThickness(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSGridThickness", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSGridThickness(index, param0);
    }
    
    /// <summary>
    /// The major percent and the minor tick count are independent shorts here; this wrapper derives
    /// neither from the other, so any link between them lives in the control.
    /// </summary>
    public virtual short get_TSMajorPercent(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMajorPercent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMajorPercent(index);
        return RetVal;
    }
    
    public virtual void set_TSMajorPercent(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMajorPercent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMajorPercent(index, param0);
    }
    
    public virtual short get_TSNumMinorTicks(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSNumMinorTicks", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSNumMinorTicks(index);
        return RetVal;
    }
    
    public virtual void set_TSNumMinorTicks(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSNumMinorTicks", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSNumMinorTicks(index, param0);
    }
    
    public virtual short get_TSSizeToTick(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSSizeToTick", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSSizeToTick(index);
        return RetVal;
    }
    
    public virtual void set_TSSizeToTick(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSSizeToTick", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSSizeToTick(index, param0);
    }
    
    public virtual short get_TSSize(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSSize(index);
        return RetVal;
    }
    
    public virtual void set_TSSize(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSSize(index, param0);
    }
    
    public virtual short get_TSMajor(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMajor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMajor(index);
        return RetVal;
    }
    
    public virtual void set_TSMajor(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMajor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMajor(index, param0);
    }
    
    /// <summary>
    /// The count is a short like the other time-scale numbers and is sent to the control exactly as
    /// given.
    /// </summary>
    public virtual short get_TSMajorCount(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMajorCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMajorCount(index);
        return RetVal;
    }
    
    public virtual void set_TSMajorCount(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMajorCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMajorCount(index, param0);
    }
    
    /// <summary>
    /// Major font color is converted from the control's uint on read, in the same way as the minor,
    /// bar and ruler colors.
    /// </summary>
    public virtual System.Drawing.Color get_TSMajorFontColor(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMajorFontColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        uint RetVal = this.ocx.get_TSMajorFontColor(index);
        return ActiveX.AxHost.GetColorFromOleColor(RetVal);
    }
    
    public virtual void set_TSMajorFontColor(short index, uint param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMajorFontColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMajorFontColor(index, param0);
    }
    
    /// <summary>
    /// As with BarFontName, the major font name is a short that the control interprets, not a font
    /// name string.
    /// </summary>
    public virtual short get_TSMajorFontName(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMajorFontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMajorFontName(index);
        return RetVal;
    }
    
    public virtual void set_TSMajorFontName(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMajorFontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMajorFontName(index, param0);
    }
    
    public virtual short get_TSMajorFontSizePercent(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMajorFontSizePercent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMajorFontSizePercent(index);
        return RetVal;
    }
    
    public virtual void set_TSMajorFontSizePercent(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMajorFontSizePercent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMajorFontSizePercent(index, param0);
    }
    
    public virtual short get_TSMajorFontBold(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMajorFontBold", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMajorFontBold(index);
        return RetVal;
    }
    
    public virtual void set_TSMajorFontBold(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMajorFontBold", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMajorFontBold(index, param0);
    }
    
    public virtual short get_TSMajorFontItalic(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMajorFontItalic", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMajorFontItalic(index);
        return RetVal;
    }
    
    public virtual void set_TSMajorFontItalic(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMajorFontItalic", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMajorFontItalic(index, param0);
    }
    
    public virtual short get_TSMajorFontOrient(short index) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TSMajorFontOrient", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        short RetVal = this.ocx.get_TSMajorFontOrient(index);
        return RetVal;
    }
    
    public virtual void set_TSMajorFontOrient(short index, short param0) {
        if ((this.ocx == null)) {
            throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TSMajorFontOrient", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.set_TSMajorFontOrient(index, param0);
    }
    
    /// <summary>
    /// Builds the event path: a multicaster is created around this control, and a connection-point
    /// cookie subscribes it to the control's _DSchedOCXEvents interface with this.ocx as the
    /// source, so the interface must already be attached when this runs.
    /// </summary>
    protected override void CreateSink() {
        // Any exception in either step is caught and discarded, so a failed connection leaves the
        // accessors usable but without this event connection, and cookie may stay unset.
        try {
            // The multicaster is handed this control instance and is stored in eventMulticaster,
            // so it stays referenced for as long as the control holds the field.
            this.eventMulticaster = new AxSCHEDOCXLib.AxSchedOCXEventMulticaster(this);
            // The cookie is kept in a field because DetachSink needs it to disconnect; the typeof
            // argument names the event interface the connection is made for.
            this.cookie = new ActiveX.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(SCHEDOCXLib._DSchedOCXEvents));
        }
        catch (System.Exception ) {
        }
    }
    
    /// <summary>
    /// Undoes CreateSink by disconnecting the stored cookie.
    /// </summary>
    protected override void DetachSink() {
        try {
            // If CreateSink never set the cookie, this call throws a NullReferenceException and
            // the catch below swallows it, so detaching completes quietly in that case too.
            this.cookie.Disconnect();
        }
        catch (System.Exception ) {
        }
    }
    
    /// <summary>
    /// Fills ocx by casting the object returned by GetOcx to the control's dispatch interface;
    /// every accessor above depends on this field being set.
    /// </summary>
    protected override void AttachInterfaces() {
        try {
            // If the cast fails, the InvalidCastException is caught and ocx keeps its earlier
            // value; when that value is null, each accessor then throws
            // InvalidActiveXStateException instead of reaching the control.
            this.ocx = ((SCHEDOCXLib._DSchedOCX)(this.GetOcx()));
        }
        catch (System.Exception ) {
        }
    }
    
    /// <summary>
    /// Forwards the event to whatever handler is stored in TS1MajorRightDoubleClickEvent. With no handler attached the event is
    /// dropped silently, so an event the host has not subscribed to costs nothing and never throws.
    /// </summary>
    internal void RaiseOnTS1MajorRightDoubleClick(object sender, _DSchedOCXEvents_TS1MajorRightDoubleClickEvent e) {
        if ((this.TS1MajorRightDoubleClickEvent != null)) {
            // The field holds a multicast delegate, so invoking it runs each attached handler in
            // the order it was added, and an exception from a handler propagates to whoever called
            // this method.
            this.TS1MajorRightDoubleClickEvent(sender, e);
        }
    }
    
    /// <summary>
    /// Forwards the event to the handler in TS1MajorRightSingleClickEvent, and does nothing when no handler is attached.
    /// </summary>
    internal void RaiseOnTS1MajorRightSingleClick(object sender, _DSchedOCXEvents_TS1MajorRightSingleClickEvent e) {
        if ((this.TS1MajorRightSingleClickEvent != null)) {
            this.TS1MajorRightSingleClickEvent(sender, e);
        }
    }
    
    /// <summary>
    /// Forwards the event to the handler in TS1MajorSingleClickEvent, and does nothing when no handler is attached.
    /// </summary>
    internal void RaiseOnTS1MajorSingleClick(object sender, _DSchedOCXEvents_TS1MajorSingleClickEvent e) {
        // Single-click and right-single-click on the major scale use separate fields, so a handler
        // attached to one is not called for the other.
        if ((this.TS1MajorSingleClickEvent != null)) {
            this.TS1MajorSingleClickEvent(sender, e);
        }
    }
    
    /// <summary>
    /// Forwards the event to the handler in TS1MinorDoubleClickEvent, and does nothing when no handler is attached.
    /// </summary>
    internal void RaiseOnTS1MinorDoubleClick(object sender, _DSchedOCXEvents_TS1MinorDoubleClickEvent e) {
        // Minor and major time-scale events each have their own field, so a handler attached to
        // the major double-click event is not called for a minor double-click.
        if ((this.TS1MinorDoubleClickEvent != null)) {
            this.TS1MinorDoubleClickEvent(sender, e);
        }
    }
    
    /// <summary>
    /// Forwards the event to the handler in TS1MinorRightDoubleClickEvent, and does nothing when no handler is attached. The
    /// sender and event arguments pass through unchanged.
    /// </summary>
    internal void RaiseOnTS1MinorRightDoubleClick(object sender, _DSchedOCXEvents_TS1MinorRightDoubleClickEvent e) {
        if ((this.TS1MinorRightDoubleClickEvent != null)) {
            this.TS1MinorRightDoubleClickEvent(sender, e);
        }
    }


}
}
