// Stand-in for the WABACCESS COM server (a wrapper of the Windows Address Book), which isn't had
// here. Session (ProgId "WABACCESS.Session") opens an address book file, or the user's shared
// address book when no file is named, and keeps its contacts in that file: containers of contacts,
// each contact a list of (MAPI property id, value) pairs, written as XML when the session closes.
// Only the members EvmeRix's clsWapWrapper calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Xml;

namespace WABACCESS
{
    /// <summary>MAPI property ids of address book entries.</summary>
    public enum enumSchema
    {
        PR_DISPLAY_NAME = 0x3001001F
    }

    [ComVisible(true)]
    [ProgId("WABACCESS.Session")]
    public class Session
    {
        private string path;
        private Containers containers;

        public Containers Containers
        {
            get
            {
                if (containers == null) throw new COMException("The address book is not open.");
                return containers;
            }
        }

        /// <summary>Opens fileName, or the user's shared address book when it is empty; a missing file is created on Close.</summary>
        public void Open(bool bProfile, string fileName = "")
        {
            if (string.IsNullOrEmpty(fileName))
                fileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    "Microsoft", "Address Book", Environment.UserName + ".wab");
            path = fileName;
            containers = new Containers();
            if (File.Exists(path) && new FileInfo(path).Length > 0) Load();
            if (containers.Count == 0) containers.Add(new Container("Contacts"));
        }

        public void Close()
        {
            if (containers == null) return;
            string dir = Path.GetDirectoryName(Path.GetFullPath(path));
            if (!Directory.Exists(dir)) Directory.CreateDirectory(dir);
            var doc = new XmlDocument();
            XmlElement root = doc.CreateElement("AddressBook");
            doc.AppendChild(root);
            foreach (Container c in containers)
            {
                XmlElement xc = doc.CreateElement("Container");
                xc.SetAttribute("Name", c.Name);
                root.AppendChild(xc);
                foreach (Contact k in c.Elements)
                {
                    XmlElement xk = doc.CreateElement("Contact");
                    xc.AppendChild(xk);
                    foreach (Property p in k.Properties)
                    {
                        XmlElement xp = doc.CreateElement("Property");
                        xp.SetAttribute("Id", p.Id.ToString());
                        string text = Convert.ToString(p.Value);
                        if (text.Length > 0) xp.InnerText = text;
                        xk.AppendChild(xp);
                    }
                }
            }
            doc.Save(path);
            containers = null;
        }

        private void Load()
        {
            var doc = new XmlDocument { PreserveWhitespace = true };
            try { doc.Load(path); }
            catch (XmlException) { throw new COMException("'" + path + "' is not an address book file."); }
            foreach (XmlElement xc in doc.DocumentElement.SelectNodes("Container"))
            {
                var c = new Container(xc.GetAttribute("Name"));
                containers.Add(c);
                foreach (XmlElement xk in xc.SelectNodes("Contact"))
                {
                    var k = new Contact();
                    c.Elements.Append(k);
                    foreach (XmlElement xp in xk.SelectNodes("Property"))
                        k.Properties.Add(int.Parse(xp.GetAttribute("Id")), xp.InnerText);
                }
            }
        }
    }

    /// <summary>The folders of the address book, numbered from 1.</summary>
    public class Containers : IEnumerable
    {
        private readonly List<Container> items = new List<Container>();
        public int Count { get { return items.Count; } }
        public Container this[int index] { get { return items[index - 1]; } }
        internal void Add(Container c) { items.Add(c); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class Container
    {
        internal Container(string name) { Name = name; Elements = new Elements(); }
        public string Name { get; private set; }
        public Elements Elements { get; private set; }
    }

    /// <summary>The entries of one folder, numbered from 1.</summary>
    public class Elements : IEnumerable
    {
        private readonly List<Contact> items = new List<Contact>();
        public int Count { get { return items.Count; } }
        public Contact this[int index] { get { return items[index - 1]; } }

        /// <summary>Adds an entry (a contact, or a group when isGroup) named displayName.</summary>
        public Contact NewContact(bool isGroup, string displayName)
        {
            var k = new Contact();
            k.Properties.Add((int)enumSchema.PR_DISPLAY_NAME, displayName);
            items.Add(k);
            return k;
        }

        internal void Append(Contact k) { items.Add(k); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class Contact
    {
        public Contact() { Properties = new Properties(); }
        public Properties Properties { get; private set; }
    }

    /// <summary>The properties of an entry; adding an id that is there replaces its value.</summary>
    public class Properties : IEnumerable
    {
        private readonly List<Property> items = new List<Property>();
        public int Count { get { return items.Count; } }

        public void Add(int id, object value)
        {
            string text = Convert.ToString(value);
            foreach (Property p in items)
                if (p.Id == id) { p.Value = text; return; }
            items.Add(new Property(id, text));
        }

        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class Property
    {
        internal Property(int id, object value) { Id = id; Value = value; }
        public int Id { get; private set; }
        public object Value { get; internal set; }
    }
}
