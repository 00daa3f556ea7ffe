namespace PririMex.My.Resources
{

    [global::Microsoft.VisualBasic.HideModuleName()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
    internal sealed class Resources
    {

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    var temp = new global::System.Resources.ResourceManager("PririMex.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }

        internal static global::System.Drawing.Bitmap _4
        {
            get
            {
                object obj = ResourceManager.GetObject("4", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap a
        {
            get
            {
                object obj = ResourceManager.GetObject("a", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap b
        {
            get
            {
                object obj = ResourceManager.GetObject("b", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Button_o1
        {
            get
            {
                object obj = ResourceManager.GetObject("Button_o1", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Button_o2
        {
            get
            {
                object obj = ResourceManager.GetObject("Button_o2", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap cp
        {
            get
            {
                object obj = ResourceManager.GetObject("cp", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap cp_solutions
        {
            get
            {
                object obj = ResourceManager.GetObject("cp solutions", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap cp_solutions_4
        {
            get
            {
                object obj = ResourceManager.GetObject("cp solutions_4", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap cp_solutions_no_button
        {
            get
            {
                object obj = ResourceManager.GetObject("cp solutions-no button", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap cp2
        {
            get
            {
                object obj = ResourceManager.GetObject("cp2", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap esscad
        {
            get
            {
                object obj = ResourceManager.GetObject("esscad", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap g
        {
            get
            {
                object obj = ResourceManager.GetObject("g", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap izlaz
        {
            get
            {
                object obj = ResourceManager.GetObject("izlaz", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap n
        {
            get
            {
                object obj = ResourceManager.GetObject("n", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap p
        {
            get
            {
                object obj = ResourceManager.GetObject("p", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Program
        {
            get
            {
                object obj = ResourceManager.GetObject("Program", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Samo_ISScad
        {
            get
            {
                object obj = ResourceManager.GetObject("Samo ISScad", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap solvoza
        {
            get
            {
                object obj = ResourceManager.GetObject("solvoza", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap z
        {
            get
            {
                object obj = ResourceManager.GetObject("z", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
    }
}
