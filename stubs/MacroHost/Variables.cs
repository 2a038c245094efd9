// STAND-IN (part of stubs/MacroHost): the host's variables pools (004 IVVariablesPool/IVVariable), its
// deck-locator variables and materials (007's interfaces) and a persist object (005 IGPersistObject)
// that keeps fields in a plain file. The real host program is not in this repository.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using MileVia.Maestro.DeckLocatorParam;
using MileVia.Shared.Consumables;
using MileVia.Shared.GeneralInterfaces;
using MileVia.Shared.VariablesInterfaces;

namespace MileVia.VSTA.MaestroMacroHost
{
    /// <summary>A named variable with a value.</summary>
    public class HostVariable : IVVariable
    {
        public object Value;

        public string Description { get; set; } = "";
        public string Designation { get; set; } = "";
        public string ID { get; set; } = "";
        public string PoolID { get; set; } = "";
        public string PoolDesignation { get; set; } = "";
        public string IDOld { get; set; } = "";

        public virtual string ValueImage
        {
            get { return Convert.ToString(Value, CultureInfo.InvariantCulture); }
            set { Value = value; }
        }

        public enumVariableComparison CompareTo(ref IVVariable other, ref string[] differenceField, ref string[] thisValues, ref string[] comparedValues)
        {
            var differences = new List<string[]>();
            if (other.ValueImage != ValueImage) differences.Add(new[] { "Value", ValueImage, other.ValueImage });
            differenceField = differences.Select(d => d[0]).ToArray();
            thisValues = differences.Select(d => d[1]).ToArray();
            comparedValues = differences.Select(d => d[2]).ToArray();
            int result = (other.ID == ID ? 1 : 0) | (other.Designation == Designation ? 2 : 0) | (differences.Count == 0 ? 4 : 0);
            return (enumVariableComparison)result;
        }

        public void Copy(IVVariable other)
        {
            Description = other.Description;
            Designation = other.Designation;
            ID = other.ID;
            ValueImage = other.ValueImage;
        }
    }

    /// <summary>A deck position of a layout and the material on it.</summary>
    public class DeckLocatorVariable : HostVariable, IVDeckLocatorVariable, IDeckLocatorPosition
    {
        public IDeckLocatorMaterial Material { get; set; }
        IDeckLocatorMaterial IVDeckLocatorVariable.Value { get { return Material; } set { Material = value; } }
        public int NumberOfStackedConsumables { get; set; }
        public string Instrument { get; set; } = "MainArray";
        public string LocatorDesignation { get; set; } = "";
        public string ValueDesignation { get { return Material == null ? "" : Material.Designation; } }
        public override string ValueImage
        {
            get { return Material == null ? "" : Material.Designation + "|" + ConsumableNameOf(Material) + "|" + NumberOfStackedConsumables; }
            set { }
        }

        internal static string ConsumableNameOf(IDeckLocatorMaterial m)
        {
            return m == null || m.Consumable == null ? "" : m.Consumable.ConsumableName;
        }
    }

    /// <summary>A consumable or accessory placed on a deck position, with the volume in each well.</summary>
    public class DeckLocatorMaterial : IDeckLocatorMaterial, IDeckLocatorWell
    {
        private float[] wells = new float[0];

        public clsAccessory Accessory { get; set; }
        public MileVia.Shared.Consumables.clsConsumable Consumable { get; set; }
        public string Designation { get; set; } = "";
        public string IDLocMaterial { get; set; } = "";
        public float InitialVolume { get; set; }
        public bool UseLiquidLevelTracking { get; set; }
        public string MaterialInformation { get; set; } = "";

        public enumDeckLocMaterialType eMaterialType
        {
            get { return Consumable != null ? enumDeckLocMaterialType.eTypConsumable : Accessory != null ? enumDeckLocMaterialType.eTypAccessory : enumDeckLocMaterialType.eTypEmpty; }
        }
        public enumDeckLocMaterialType eAccOrConsTypeSaved { get { return eMaterialType; } }
        public string IDAccOrConsSaved { get { return Consumable != null ? Consumable.ConsumableID : Accessory != null ? Accessory.AccessoryID : ""; } }

        public short nWellLBound { get { return 1; } }
        public short nWellUBound { get { return (short)wells.Length; } }

        public float fWellGet(object index) { return wells[Convert.ToInt32(index) - 1]; }
        public void fWellPut(short index, float volume) { wells[index - 1] = volume; }
        public float[] fWellArray() { return (float[])wells.Clone(); }

        public void SetWellsToInitalVolume()
        {
            int count = Consumable == null ? 0 : Math.Max(1, Consumable.Rows * Consumable.Columns);
            wells = Enumerable.Repeat(InitialVolume, count).ToArray();
        }

        public bool CompareTo(ref IDeckLocatorMaterial other, ref string[] differenceField, ref string[] thisValues, ref string[] comparedValues)
        {
            string mine = Designation + "|" + IDAccOrConsSaved, theirs = other.Designation + "|" + other.IDAccOrConsSaved;
            differenceField = mine == theirs ? new string[0] : new[] { "Material" };
            thisValues = mine == theirs ? new string[0] : new[] { mine };
            comparedValues = mine == theirs ? new string[0] : new[] { theirs };
            return mine == theirs;
        }

        public void Copy(ref IDeckLocatorMaterial other)
        {
            Accessory = other.Accessory;
            Consumable = other.Consumable;
            Designation = other.Designation;
            InitialVolume = other.InitialVolume;
            UseLiquidLevelTracking = other.UseLiquidLevelTracking;
            wells = other.fWellArray();
        }

        public void LoadValue(ref IGPersistObject persist)
        {
            Designation = persist.LoadStringField("Designation");
            InitialVolume = persist.LoadSingleField("InitialVolume");
        }

        public void SaveValue(ref IGPersistObject persist)
        {
            persist.SaveStringField("Designation", Designation);
            persist.SaveSingleField("InitialVolume", InitialVolume);
        }
    }

    /// <summary>Global, local or parameter variables of the host, by designation.</summary>
    public class VariablesPool : IVVariablesPool
    {
        private readonly List<IVVariable> variables = new List<IVVariable>();

        public VariablesPool(string designation) { Designation = designation; ID = designation; }

        public string Designation { get; set; }
        public string ID { get; set; }

        public void Add(IVVariable variable)
        {
            variable.PoolID = ID;
            variable.PoolDesignation = Designation;
            variables.RemoveAll(v => v.ID == variable.ID);
            variables.Add(variable);
        }

        public List<IVVariable> GetAllVariables() { return variables.ToList(); }
        public List<IVVariable> GetAllVariablesWithThisType(object template) { return variables.Where(v => template == null || v.GetType() == template.GetType()).ToList(); }
        public IVVariable LookupVariableWithDesignation(string designation) { return variables.FirstOrDefault(v => v.Designation == designation); }
        public IVVariable LookupVariableWithID(string id) { return variables.FirstOrDefault(v => v.ID == id); }
        public IVVariablesPool NewInstance() { return new VariablesPool(Designation); }

        public enumVariablesPoolComparison CompareTo(IVVariablesPool other, List<string> differenceField, List<string> thisValues, List<string> comparedValues)
        {
            foreach (var v in variables)
            {
                var o = other.LookupVariableWithID(v.ID);
                if (o == null || o.ValueImage != v.ValueImage)
                {
                    differenceField.Add(v.Designation);
                    thisValues.Add(v.ValueImage);
                    comparedValues.Add(o == null ? "" : o.ValueImage);
                }
            }
            bool sameData = differenceField.Count == 0 && other.GetAllVariables().Count == variables.Count;
            return (enumVariablesPoolComparison)((other.ID == ID ? 1 : 0) | (other.Designation == Designation ? 2 : 0) | (sameData ? 4 : 0));
        }

        public void Copy(IVVariablesPool other)
        {
            variables.Clear();
            variables.AddRange(other.GetAllVariables());
        }

        /// <summary>The value of the variable of that designation; a new variable is made on first set.</summary>
        public object GetValue(string designation)
        {
            var v = LookupVariableWithDesignation(designation) as HostVariable;
            return v == null ? null : v.Value;
        }

        public void SetValue(string designation, object value)
        {
            var v = LookupVariableWithDesignation(designation) as HostVariable;
            if (v == null) Add(v = new HostVariable { Designation = designation, ID = ID + ":" + designation });
            v.Value = value;
        }
    }

    /// <summary>Keeps the saved fields of objects in a plain text file: one "object.field=value" line each.</summary>
    public class FilePersistObject : IGPersistObject
    {
        private readonly string file;
        private readonly Dictionary<string, string> fields = new Dictionary<string, string>();
        private readonly Stack<string> objects = new Stack<string>();

        public FilePersistObject(string file)
        {
            this.file = file;
            if (File.Exists(file))
                foreach (string line in File.ReadAllLines(file))
                {
                    int eq = line.IndexOf('=');
                    if (eq > 0) fields[line.Substring(0, eq)] = Uri.UnescapeDataString(line.Substring(eq + 1));
                }
        }

        private string Key(string field) { return string.Join(".", objects.Reverse()) + "." + field; }

        public void BeginObjectSave(string name) { objects.Push(name); }
        public void EndObjectSave(string name)
        {
            objects.Pop();
            File.WriteAllLines(file, fields.Select(f => f.Key + "=" + Uri.EscapeDataString(f.Value)));
        }
        public void BeginObjectLoad(string name, ref bool found)
        {
            objects.Push(name);
            string prefix = Key("");
            found = fields.Keys.Any(k => k.StartsWith(prefix, StringComparison.Ordinal));
        }
        public void EndObjectLoad(string name) { objects.Pop(); }

        public void SaveStringField(string name, string value) { fields[Key(name)] = value ?? ""; }
        public void SaveIntegerField(string name, int value) { fields[Key(name)] = value.ToString(CultureInfo.InvariantCulture); }
        public void SaveDoubleField(string name, double value) { fields[Key(name)] = value.ToString("R", CultureInfo.InvariantCulture); }
        public void SaveDateField(string name, DateTime value) { fields[Key(name)] = value.ToString("o", CultureInfo.InvariantCulture); }
        public void SaveSingleField(string name, float value) { fields[Key(name)] = value.ToString("R", CultureInfo.InvariantCulture); }
        public void SaveLongField(string name, int value) { SaveIntegerField(name, value); }

        private string Field(string name)
        {
            string v;
            return fields.TryGetValue(Key(name), out v) ? v : "";
        }
        public string LoadStringField(string name) { return Field(name); }
        public int LoadIntegerField(string name) { int v; int.TryParse(Field(name), NumberStyles.Integer, CultureInfo.InvariantCulture, out v); return v; }
        public double LoadDoubleField(string name) { double v; double.TryParse(Field(name), NumberStyles.Float, CultureInfo.InvariantCulture, out v); return v; }
        public DateTime LoadDateField(string name) { DateTime v; DateTime.TryParse(Field(name), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, out v); return v; }
        public float LoadSingleField(string name) { float v; float.TryParse(Field(name), NumberStyles.Float, CultureInfo.InvariantCulture, out v); return v; }
        public int LoadLongField(string name) { return LoadIntegerField(name); }
    }
}
