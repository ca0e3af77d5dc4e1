// Stand-in for the ERP client's managed UI framework (SAPbouiCOM.Framework): the application an
// add-on creates and runs, and the base class of forms made from .b1f files.
using System;
using System.IO;
using System.Linq;
using System.Reflection;

namespace SAPbouiCOM.Framework
{
    public class Application
    {
        /// <summary>The client the add-on runs in.</summary>
        public static SAPbouiCOM.Application SBO_Application { get; private set; }

        /// <summary>The driver that plays the client's user (see Session).</summary>
        public static Session Session { get; private set; }

        public Application() : this(null) { }

        public Application(string connectionString)
        {
            SBO_Application = new ApplicationClass();
            Session = new Session(SBO_Application);
        }

        /// <summary>
        /// Runs the client's session: the commands of the file named by the setting SBO_SESSION,
        /// or else of standard input, until they end.
        /// </summary>
        public void Run()
        {
            var file = Environment.GetEnvironmentVariable("SBO_SESSION");
            using (var reader = string.IsNullOrEmpty(file) ? Console.In : new StreamReader(file))
                Session.Run(reader);
        }
    }

    /// <summary>Names the form type and the .b1f file (relative to the add-on's folder) of a form class.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class FormAttribute : Attribute
    {
        public FormAttribute(string formType, string resourcePath) { FormType = formType; ResourcePath = resourcePath; }
        public string FormType { get; }
        public string ResourcePath { get; }
    }

    /// <summary>A form made from a .b1f file: created, its items handed to the subclass, then shown.</summary>
    public abstract class UserFormBase
    {
        readonly FormClass form;

        protected UserFormBase()
        {
            var attr = GetType().GetCustomAttributes(typeof(FormAttribute), true).Cast<FormAttribute>().FirstOrDefault()
                ?? throw new InvalidOperationException("Form class without FormAttribute: " + GetType().FullName);
            var app = ApplicationClass.Current;
            string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, attr.ResourcePath.Replace('\\', '/'));
            var doc = new System.Xml.XmlDocument();
            doc.Load(path);
            var el = (System.Xml.XmlElement)doc.SelectSingleNode("//form");
            el.SetAttribute("FormType", attr.FormType);
            form = Srf.Build(app, el, app.FormList.NewUid());
            form.Owner = this;
            OnInitializeComponent();
            OnInitializeFormEvents();
        }

        public SAPbouiCOM.Form UIAPIRawForm => form;
        public SAPbouiCOM.Item GetItem(string uid) => form.Items.Item(uid);
        public virtual void OnInitializeComponent() { }
        public virtual void OnInitializeFormEvents() { }

        public void Show()
        {
            form.Visible = true;
            ApplicationClass.Current.Client.Activate(form);
        }
    }
}
