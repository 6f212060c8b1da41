namespace TorvoZo.Design.Properties
{
    /// <summary>A strongly-typed resource class for looking up localized strings.</summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        internal Resources()
        {
        }

        /// <summary>Returns the cached ResourceManager instance used by this class.</summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("TorvoZo.Design.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        /// <summary>Overrides the current thread's CurrentUICulture property for all resource lookups.</summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static string ActionButton
        {
            get { return ResourceManager.GetString("ActionButton", resourceCulture); }
        }

        internal static string ActionButton_Definition
        {
            get { return ResourceManager.GetString("ActionButton_Definition", resourceCulture); }
        }

        internal static string ActionButton_MessageBoxMinimumHeight
        {
            get { return ResourceManager.GetString("ActionButton_MessageBoxMinimumHeight", resourceCulture); }
        }

        internal static string ActionButton_MessageBoxMinimumHeightCaption
        {
            get { return ResourceManager.GetString("ActionButton_MessageBoxMinimumHeightCaption", resourceCulture); }
        }

        internal static string ActionButton_MessageBoxMinimumWidth
        {
            get { return ResourceManager.GetString("ActionButton_MessageBoxMinimumWidth", resourceCulture); }
        }

        internal static string ActionButton_MessageBoxMinimumWidthCaption
        {
            get { return ResourceManager.GetString("ActionButton_MessageBoxMinimumWidthCaption", resourceCulture); }
        }

        internal static string ActionButtons
        {
            get { return ResourceManager.GetString("ActionButtons", resourceCulture); }
        }

        internal static string Alignment_BottomCenter
        {
            get { return ResourceManager.GetString("Alignment_BottomCenter", resourceCulture); }
        }

        internal static string Alignment_BottomLeft
        {
            get { return ResourceManager.GetString("Alignment_BottomLeft", resourceCulture); }
        }

        internal static string Alignment_BottomRight
        {
            get { return ResourceManager.GetString("Alignment_BottomRight", resourceCulture); }
        }

        internal static string Alignment_MiddleCenter
        {
            get { return ResourceManager.GetString("Alignment_MiddleCenter", resourceCulture); }
        }

        internal static string Alignment_MiddleLeft
        {
            get { return ResourceManager.GetString("Alignment_MiddleLeft", resourceCulture); }
        }

        internal static string Alignment_MiddleRight
        {
            get { return ResourceManager.GetString("Alignment_MiddleRight", resourceCulture); }
        }

        internal static string Alignment_TopCenter
        {
            get { return ResourceManager.GetString("Alignment_TopCenter", resourceCulture); }
        }

        internal static string Alignment_TopLeft
        {
            get { return ResourceManager.GetString("Alignment_TopLeft", resourceCulture); }
        }

        internal static string Alignment_TopRight
        {
            get { return ResourceManager.GetString("Alignment_TopRight", resourceCulture); }
        }

        internal static string DesignerCommand_AddControl
        {
            get { return ResourceManager.GetString("DesignerCommand_AddControl", resourceCulture); }
        }

        internal static string DesignerCommand_Rename
        {
            get { return ResourceManager.GetString("DesignerCommand_Rename", resourceCulture); }
        }

        internal static string DesignerCommand_SetButtonSizeBroad
        {
            get { return ResourceManager.GetString("DesignerCommand_SetButtonSizeBroad", resourceCulture); }
        }

        internal static string DesignerCommand_SetButtonSizeCustom
        {
            get { return ResourceManager.GetString("DesignerCommand_SetButtonSizeCustom", resourceCulture); }
        }

        internal static string DesignerCommand_SetButtonSizeLarge
        {
            get { return ResourceManager.GetString("DesignerCommand_SetButtonSizeLarge", resourceCulture); }
        }

        internal static string DesignerCommand_SetButtonSizeNormal
        {
            get { return ResourceManager.GetString("DesignerCommand_SetButtonSizeNormal", resourceCulture); }
        }

        internal static string DesignerCommand_ShowProperties
        {
            get { return ResourceManager.GetString("DesignerCommand_ShowProperties", resourceCulture); }
        }

        internal static string DesignerHost_MessageBox
        {
            get { return ResourceManager.GetString("DesignerHost_MessageBox", resourceCulture); }
        }

        internal static string DockStyle_Bottom
        {
            get { return ResourceManager.GetString("DockStyle_Bottom", resourceCulture); }
        }

        internal static string DockStyle_Fill
        {
            get { return ResourceManager.GetString("DockStyle_Fill", resourceCulture); }
        }

        internal static string DockStyle_Left
        {
            get { return ResourceManager.GetString("DockStyle_Left", resourceCulture); }
        }

        internal static string DockStyle_None
        {
            get { return ResourceManager.GetString("DockStyle_None", resourceCulture); }
        }

        internal static string DockStyle_Right
        {
            get { return ResourceManager.GetString("DockStyle_Right", resourceCulture); }
        }

        internal static string DockStyle_Top
        {
            get { return ResourceManager.GetString("DockStyle_Top", resourceCulture); }
        }

        internal static string ShortcutKeyDisplay_Never
        {
            get { return ResourceManager.GetString("ShortcutKeyDisplay_Never", resourceCulture); }
        }

        internal static string ShortcutKeyDisplay_WithText
        {
            get { return ResourceManager.GetString("ShortcutKeyDisplay_WithText", resourceCulture); }
        }

        internal static string ShortcutKeyDisplay_WithTextAndToolTip
        {
            get { return ResourceManager.GetString("ShortcutKeyDisplay_WithTextAndToolTip", resourceCulture); }
        }

        internal static string ShortcutKeyDisplay_WithToolTip
        {
            get { return ResourceManager.GetString("ShortcutKeyDisplay_WithToolTip", resourceCulture); }
        }

        internal static string SizeType_Broad
        {
            get { return ResourceManager.GetString("SizeType_Broad", resourceCulture); }
        }

        internal static string SizeType_Large
        {
            get { return ResourceManager.GetString("SizeType_Large", resourceCulture); }
        }

        internal static string SizeType_None
        {
            get { return ResourceManager.GetString("SizeType_None", resourceCulture); }
        }

        internal static string SizeType_Normal
        {
            get { return ResourceManager.GetString("SizeType_Normal", resourceCulture); }
        }

        internal static string TextImageRelation_ImageAboveText
        {
            get { return ResourceManager.GetString("TextImageRelation_ImageAboveText", resourceCulture); }
        }

        internal static string TextImageRelation_ImageBeforeText
        {
            get { return ResourceManager.GetString("TextImageRelation_ImageBeforeText", resourceCulture); }
        }

        internal static string TextImageRelation_Overlay
        {
            get { return ResourceManager.GetString("TextImageRelation_Overlay", resourceCulture); }
        }

        internal static string TextImageRelation_TextAboveImage
        {
            get { return ResourceManager.GetString("TextImageRelation_TextAboveImage", resourceCulture); }
        }

        internal static string TextImageRelation_TextBeforeImage
        {
            get { return ResourceManager.GetString("TextImageRelation_TextBeforeImage", resourceCulture); }
        }
    }
}
