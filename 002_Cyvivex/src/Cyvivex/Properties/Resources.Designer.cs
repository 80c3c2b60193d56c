namespace Cyvivex.Properties
{
    using System.ComponentModel;
    using System.Globalization;
    using System.Resources;

    /// <summary>
    /// Textos de los programas de instalación y desinstalación (Resources.resx)
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    internal sealed class Resources
    {
        private static ResourceManager resourceMan;
        private static CultureInfo resourceCulture;

        internal Resources()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                    resourceMan = new ResourceManager("Cyvivex.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static CultureInfo Culture
        {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static string MsgSelec01
        {
            get { return ResourceManager.GetString("MsgSelec01", resourceCulture); }
        }

        internal static string MsgErrIns01
        {
            get { return ResourceManager.GetString("MsgErrIns01", resourceCulture); }
        }

        internal static string MsgErrIns02
        {
            get { return ResourceManager.GetString("MsgErrIns02", resourceCulture); }
        }

        internal static string MsgErrIns03
        {
            get { return ResourceManager.GetString("MsgErrIns03", resourceCulture); }
        }

        internal static string MsgErrIns03a
        {
            get { return ResourceManager.GetString("MsgErrIns03a", resourceCulture); }
        }

        internal static string MsgErrIns03s
        {
            get { return ResourceManager.GetString("MsgErrIns03s", resourceCulture); }
        }

        internal static string MsgDins01
        {
            get { return ResourceManager.GetString("MsgDins01", resourceCulture); }
        }

        internal static string MsgEspere
        {
            get { return ResourceManager.GetString("MsgEspere", resourceCulture); }
        }

        internal static string MsgErrDins03
        {
            get { return ResourceManager.GetString("MsgErrDins03", resourceCulture); }
        }

        internal static string MsgErrDins03a
        {
            get { return ResourceManager.GetString("MsgErrDins03a", resourceCulture); }
        }

        internal static string MsgErrDins03s
        {
            get { return ResourceManager.GetString("MsgErrDins03s", resourceCulture); }
        }
    }
}
