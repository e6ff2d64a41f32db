// Stand-in for the E3.series automation (job) objects: the job and the device, pin, sheet, symbol,
// component, outline, attribute and attribute definition objects it creates. Each object is
// positioned on an item of the project (Project.cs) with SetId, which gives the id it now stands on
// or 0, and answers from that item. They implement the program's interop interfaces for its typed
// calls and offer the same public members to its late-bound (by name, any case) calls. Id lists
// come back in 1-based object arrays (index 0 empty), their count as the result.
namespace E3Standin.Job
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.InteropServices;
    using Lordalia.E3.Interop;

    public abstract class E3Object
    {
        internal E3Object(Project project)
        {
            Project = project;
        }

        internal Project Project { get; }

        internal Item Item { get; set; }

        public int GetId() => Item?.Id ?? 0;

        public int GetAttributeIds(ref object ids, [Optional] string attnam) => Ids(ref ids, Attributes(attnam));

        public int HasAttribute(string name) => Attributes(name).Any() ? 1 : 0;

        internal string Text(string name) => Item == null ? "" : Item[name];

        internal int Is(params string[] types) => types.Contains(Text("type")) ? 1 : 0;

        /// <summary>Positions on the item when it is of the kind, else on none; gives the id.</summary>
        internal int MoveTo(Item item, string kind)
        {
            Item = item?.Kind == kind ? item : null;
            return GetId();
        }

        internal IEnumerable<Item> Attributes(string name) =>
            Item == null ? Enumerable.Empty<Item>() : Item.Of("attribute").Where(a => string.IsNullOrEmpty(name) || a["name"] == name);

        internal static int Ids(ref object ids, IEnumerable<Item> items)
        {
            List<Item> list = items.ToList();
            var array = new object[list.Count + 1];
            for (int i = 0; i < list.Count; i++)
            {
                array[i + 1] = list[i].Id;
            }

            ids = array;
            return list.Count;
        }
    }

    public sealed class Job : E3Object, IJobInterface
    {
        /// <summary>Made by CT.Application's CreateJobObject on the project file it has open.</summary>
        public Job(Application application) : base(Project.Of(application.ProjectFile))
        {
            Item = Project.Root;
        }

        /// <summary>The stand-in's numbers for the kinds of items; the program looks for 12, a pin.</summary>
        private enum ItemType
        {
            Project = 1,
            Sheet = 2,
            Device = 3,
            Symbol = 4,
            Component = 5,
            Attribute = 6,
            Outline = 7,
            AttributeDefinition = 8,
            Pin = 12,
        }

        public int GetItemType(int id)
        {
            string kind = Project[id]?.Kind;
            return kind == null ? 0 : (int)System.Enum.Parse(typeof(ItemType), kind, true);
        }

        public string GetName() => Text("name");

        public string GetDeviceNameSeparator() => Text("deviceNameSeparator");

        public string GetAssignmentSeparator() => Text("assignmentSeparator");

        public string GetLocationSeparator() => Text("locationSeparator");

        public int GetAllDeviceIds(ref object ids) => Ids(ref ids, Project.All("device"));

        public int GetSheetIds(ref object ids) => Ids(ref ids, Item == null ? Enumerable.Empty<Item>() : Item.Of("sheet"));

        public object CreateDeviceObject() => new Device(Project);

        public object CreatePinObject() => new Pin(Project);

        public object CreateSheetObject() => new Sheet(Project);

        public object CreateSymbolObject() => new Symbol(Project);

        public object CreateComponentObject() => new Component(Project);

        public object CreateAttributeObject() => new Attribute(Project);

        public object CreateOutlineObject() => new Outline(Project);

        public object CreateAttributeDefinitionObject() => new AttributeDefinition(Project);
    }

    /// <summary>
    /// A device; its "type" in the file tells the kind. Devices nested in a terminal strip are its
    /// terminals, in a mounting rail carried by it, in a connector its inserts.
    /// </summary>
    public sealed class Device : E3Object, IDeviceInterface
    {
        internal Device(Project project) : base(project)
        {
        }

        /// <summary>A device id, or the id of one of its pins or symbols, positions on the device.</summary>
        public int SetId(int id) => MoveTo(Project[id]?.Device, "device");

        public string GetName() => Text("name");

        public string GetAssignment() => Text("assignment");

        public string GetLocation() => Text("location");

        public string GetAttributeValue(string name) => Attributes(name).FirstOrDefault()?["value"] ?? "";

        public string GetComponentAttributeValue(string name) =>
            Project.Component(Text("component"))?.Of("attribute").FirstOrDefault(a => a["name"] == name)?["value"] ?? "";

        public int GetPinIds(ref object ids) => Ids(ref ids, Project.Pins(Item));

        public int GetSymbolIds(ref object ids, int get_mode = 0) => Ids(ref ids, Item == null ? Enumerable.Empty<Item>() : Item.Of("symbol"));

        public int GetOutlineIds(ref object ids) => Ids(ref ids, Item == null ? Enumerable.Empty<Item>() : Item.Of("outline"));

        public int GetTerminalBlockId() => Item?.Ancestor("terminalstrip")?.Id ?? 0;

        public int GetCarrierId() => Item?.Ancestor("mount")?.Id ?? 0;

        public int IsConnWithInsertsPart() => Item?.Ancestor("connector") == null ? 0 : 1;

        public int GetConnWithInsertsId() => Item?.Ancestor("connector")?.Id ?? 0;

        /// <summary>From the device's panel="x y z rotation"; 1 when it has one.</summary>
        public int GetPanelLocation(out object x, out object y, out object z, out object rot, [Optional] ref object pivot)
        {
            double[] panel = Item?.Numbers("panel") ?? new double[0];
            bool has = panel.Length == 4;
            x = has ? (object)panel[0] : null;
            y = has ? (object)panel[1] : null;
            z = has ? (object)panel[2] : null;
            rot = has ? (object)panel[3] : null;
            return has ? 1 : 0;
        }

        public int IsDevice() => Is("device", "mount", "cableduct");

        public int IsTerminal() => Is("terminal", "terminalstrip");

        public int IsTerminalBlock() => Is("terminalstrip");

        public int IsCable() => Is("cable");

        public int IsWireGroup() => Is("wiregroup");

        public int IsMount() => Is("mount");

        public int IsCableDuct() => Is("cableduct");

        public int IsConnector() => Is("connector");

        public int IsBlock() => Is("block");

        public int IsTube() => Is("tube");

        public int IsHose() => Is("hose");
    }

    /// <summary>A pin: a device's connection point, a cable's core or a wire group's wire.</summary>
    public sealed class Pin : E3Object, IPinInterface
    {
        internal Pin(Project project) : base(project)
        {
        }

        public int SetId(int id) => MoveTo(Project[id], "pin");

        public string GetName() => Text("name");

        /// <summary>The pin that end 1 or 2 of a core or wire is connected to (end1/end2 "device:pin").</summary>
        public int GetEndPinId(int which, int flags = 0) => Project.Pin(Text("end" + which))?.Id ?? 0;

        public double GetLength() => Item?.Number("length") ?? 0;

        public double GetOuterDiameter() => Item?.Number("outerDiameter") ?? 0;

        public string GetCrossSectionDescription() => Text("crossSection");

        /// <summary>The wire type: the component it comes from and its name there; 1 when it has one.</summary>
        public int GetWireType(ref object comp, ref object name)
        {
            comp = Text("wireType");
            name = Text("wireTypeName");
            return Text("wireType") == "" ? 0 : 1;
        }
    }

    public sealed class Sheet : E3Object
    {
        internal Sheet(Project project) : base(project)
        {
        }

        public int SetId(int id) => MoveTo(Project[id], "sheet");

        public int Visible() => Text("visible") == "1" ? 1 : 0;

        public int GetSymbolIds(ref object ids) => Ids(ref ids, Project.Symbols(Item));

        public int GetEmbeddedSheetIds(ref object ids) => Ids(ref ids, Item == null ? Enumerable.Empty<Item>() : Item.Of("sheet"));
    }

    public sealed class Symbol : E3Object, ISymbolInterface
    {
        internal Symbol(Project project) : base(project)
        {
        }

        public int SetId(int id) => MoveTo(Project[id], "symbol");

        public int GetPinIds(ref object ids) => Ids(ref ids, Item == null ? Enumerable.Empty<Item>() : Item.Of("pin"));
    }

    public sealed class Component : E3Object, IComponentInterface
    {
        internal Component(Project project) : base(project)
        {
        }

        /// <summary>A component id, or the id of a device (or its pin or symbol) positions on its component.</summary>
        public int SetId(int id)
        {
            Item item = Project[id];
            return MoveTo(item?.Device == null ? item : Project.Component(item.Device["component"]), "component");
        }

        public string GetName() => Text("name");

        public int Search(string name, string version) => MoveTo(Project.Component(name, version), "component");
    }

    /// <summary>A path outline of a device: type and the x and y of its points ("x1 x2 ...").</summary>
    public sealed class Outline : E3Object, IOutlineInterface
    {
        internal Outline(Project project) : base(project)
        {
        }

        public int SetId(int id) => MoveTo(Project[id], "outline");

        public int GetTypeId() => Item == null ? 0 : (int)Item.Number("type");

        public int GetPath(ref object xarr, ref object yarr)
        {
            xarr = Coordinates("x");
            yarr = Coordinates("y");
            return ((object[])xarr).Length - 1;
        }

        private object[] Coordinates(string axis) =>
            new object[] { null }.Concat((Item?.Numbers(axis) ?? new double[0]).Cast<object>()).ToArray();
    }

    public sealed class Attribute : E3Object
    {
        internal Attribute(Project project) : base(project)
        {
        }

        public int SetId(int id) => MoveTo(Project[id], "attribute");

        public string GetValue() => Text("value");
    }

    /// <summary>Attribute definitions: kept in memory with what they were given, for this process.</summary>
    public sealed class AttributeDefinition : E3Object
    {
        internal AttributeDefinition(Project project) : base(project)
        {
        }

        public int Search(string name) =>
            MoveTo(Project.All("attributedefinition").FirstOrDefault(d => d["name"] == name), "attributedefinition");

        public int Set(object definition)
        {
            if (Item != null)
            {
                Item.Value = definition;
            }

            return GetId();
        }

        public int Create(string name, object definition)
        {
            Item = Project.Add(new System.Xml.Linq.XElement("attributedefinition", new System.Xml.Linq.XAttribute("name", name)), Project.Root);
            return Set(definition);
        }
    }
}
