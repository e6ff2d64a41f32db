// Stand-in for the E3.series automation (job) objects: the project they serve, read from the XML
// project file the E3 stand-in has open (see stubs/E3/SampleProject.e3s for the format). Every
// element is an item numbered in document order from 1 (the project); the objects are positioned
// on those numbers. A missing file is a job with no project open.
namespace E3Standin.Job
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Xml.Linq;

    /// <summary>One element of the project file: project, sheet, device, symbol, pin, ...</summary>
    internal sealed class Item
    {
        public Item(int id, XElement element, Item parent)
        {
            Id = id;
            Element = element;
            Parent = parent;
        }

        public int Id { get; }

        public XElement Element { get; }

        public Item Parent { get; }

        public List<Item> Children { get; } = new List<Item>();

        /// <summary>What an attribute definition was last given (Create, Set).</summary>
        public object Value { get; set; }

        public string Kind => Element.Name.LocalName;

        public string this[string name] => (string)Element.Attribute(name) ?? "";

        public double Number(string name) => Numbers(name).FirstOrDefault();

        /// <summary>The numbers of a value such as "0 45 45 0".</summary>
        public double[] Numbers(string name) => this[name].Split((char[])null, StringSplitOptions.RemoveEmptyEntries)
            .Select(v => double.Parse(v, CultureInfo.InvariantCulture)).ToArray();

        public IEnumerable<Item> Of(string kind) => Children.Where(c => c.Kind == kind);

        /// <summary>The nearest enclosing device, with the given type when one is given.</summary>
        public Item Ancestor(string type = null)
        {
            for (Item up = Parent; up != null; up = up.Parent)
            {
                if (up.Kind == "device" && (type == null || up["type"] == type))
                {
                    return up;
                }
            }

            return null;
        }

        /// <summary>The device this item is or belongs to (a symbol on a sheet belongs to none).</summary>
        public Item Device => Kind == "device" ? this : Ancestor();
    }

    internal sealed class Project
    {
        private static readonly Dictionary<string, Project> Loaded = new Dictionary<string, Project>();
        private readonly List<Item> _items = new List<Item>();

        private Project(string file)
        {
            if (File.Exists(file))
            {
                Root = Add(XDocument.Load(file).Root, null);
            }
        }

        /// <summary>The project element, or null when no project is open.</summary>
        public Item Root { get; }

        public Item this[int id] => id > 0 && id <= _items.Count ? _items[id - 1] : null;

        /// <summary>
        /// The job objects of one process share one project per file (as E3 has one project open),
        /// so attribute definitions created through one job are found through the next.
        /// </summary>
        public static Project Of(string file)
        {
            string key = file + "|" + File.GetLastWriteTimeUtc(file).Ticks;
            lock (Loaded)
            {
                if (!Loaded.TryGetValue(key, out Project project))
                {
                    Loaded[key] = project = new Project(file);
                }

                return project;
            }
        }

        public IEnumerable<Item> All(string kind) => _items.Where(i => i.Kind == kind);

        /// <summary>The pins of a device: in its symbols or directly in it, not those of devices in it.</summary>
        public IEnumerable<Item> Pins(Item device) => All("pin").Where(p => device != null && p.Device == device);

        /// <summary>The symbols placed on a sheet: those naming it and those written in it.</summary>
        public IEnumerable<Item> Symbols(Item sheet) =>
            All("symbol").Where(s => sheet != null && (s.Parent == sheet || (s["sheet"] != "" && s["sheet"] == sheet["name"])));

        public Item Component(string name, string version = null) =>
            All("component").FirstOrDefault(c => name != "" && c["name"] == name && (version == null || c["version"] == version));

        /// <summary>A pin named "device:pin": the first pin of that name on a device of that name.</summary>
        public Item Pin(string reference)
        {
            int colon = reference.IndexOf(':');
            return colon < 0 ? null : All("pin").FirstOrDefault(p =>
                p["name"] == reference.Substring(colon + 1) && p.Device?["name"] == reference.Substring(0, colon));
        }

        public Item Add(XElement element, Item parent)
        {
            var item = new Item(_items.Count + 1, element, parent);
            _items.Add(item);
            parent?.Children.Add(item);
            foreach (XElement child in element.Elements())
            {
                Add(child, item);
            }

            return item;
        }
    }
}
