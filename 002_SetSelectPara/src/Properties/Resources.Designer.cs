using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Globalization;
using System.Resources;


namespace SetSelectPara.Properties
{ 
    [GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [DebuggerNonUserCode]
    internal class Resources
    {
        private static ResourceManager resourceMan;
        private static CultureInfo resourceCulture;

        internal Resources()
        {
        }

        internal static CultureInfo Culture
        {
            set
            {
                Resources.resourceCulture = value;
            }
        }
    }
}
