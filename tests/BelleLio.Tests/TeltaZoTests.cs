using System;
using System.ComponentModel;
using System.IO;
using System.Text;
using TeltaZo;
using Xunit;

namespace BelleLio.Tests
{
    public class TeltaZoTests
    {
        public enum Status
        {
            Activated,
            [Description("key expired")]
            Expired,
            [Serialize("revoked")]
            Revoked,
        }

        [Fact]
        public void ToTextGivesTheStatusTextAsTheActivationDialogShowsIt()
        {
            // frmActiveLicense: "... " & TeltaZo.ReflectUti.ToText(newlic.licenseStatus) & "."
            Assert.Equal("Activated", ReflectUti.ToText(Status.Activated));
            Assert.Equal("key expired", ReflectUti.ToText(Status.Expired));
            // without a text or description, the serialized name
            Assert.Equal("revoked", ReflectUti.ToText(Status.Revoked));
        }

        [Fact]
        public void Encrypt64UrlNamesTheLicenceFileTheSameWayEachTime()
        {
            // MainFormUtility: the licence file whose name is Encrypt64Url(productId, key).ToLower is deleted
            string name = StringUti.Encrypt64Url("3DMacro-Pro", "DrareVik");
            Assert.Equal(name, StringUti.Encrypt64Url("3DMacro-Pro", "DrareVik"));
            Assert.NotEqual(name, StringUti.Encrypt64Url("3DMacro-Pro", "OtherKey"));
            Assert.DoesNotContain("3DMacro", name);
            Assert.Equal(-1, name.ToLower().IndexOfAny(Path.GetInvalidFileNameChars()));
            Assert.Equal(-1, name.IndexOfAny(new[] { '+', '/', '=' }));
            // it is the text encrypted with the key: Decryptor gives it back
            string base64 = name.Replace('-', '+').Replace('_', '/');
            base64 += new string('=', (4 - base64.Length % 4) % 4);
            Assert.Equal("3DMacro-Pro", Decryptor.Decrypt(base64, EncryptionAlgorithm.Rijndael, "DrareVik"));
        }

        public class Child
        {
            [Serialize("label")] public string label;
        }

        public class Model
        {
            [Serialize("count")] public int count = int.MaxValue;
            [Serialize("width")] public double width;
            [Serialize("status")] public Status status;
            [Serialize("rotation")] public Angle rotation = new Angle();
            [Serialize("child")] public Child child;
        }

        [Fact]
        public void XmlRoundTripKeepsValuesAndLeavesNullsOut()
        {
            var model = new Model { width = 2.5, status = Status.Revoked, rotation = new Angle(30, Angle.Deg), child = new Child { label = "wall A" } };
            string xml = SerializeXmlWriter.WriteToString("model", model);
            // count holds the int null (Defs.Null): no attribute is written for it
            Assert.DoesNotContain("count", xml);

            var read = SerializeXmlReader.ReadFromString<Model>(xml, "model");
            Assert.Equal(int.MaxValue, read.count);
            Assert.Equal(2.5, read.width);
            Assert.Equal(Status.Revoked, read.status);
            Assert.Equal(30, read.rotation.deg, 9);
            Assert.Equal("wall A", read.child.label);
        }

        public class Children : System.Collections.Generic.List<Child> { }

        public class Wall
        {
            [SerializeList("children")] public Children children = new Children();
        }

        [Fact]
        public void XmlRoundTripKeepsAListClassOfItsOwnAndReadsPastANonGenericList()
        {
            var wall = new Wall();
            wall.children.Add(new Child { label = "A" });
            wall.children.Add(new Child { label = "B" });
            var read = SerializeXmlReader.ReadFromString<Wall>(SerializeXmlWriter.WriteToString("wall", wall), "wall");
            Assert.Equal(2, read.children.Count);
            Assert.Equal("B", read.children[1].label);
            // a non-generic list beside a list no longer stops the read of the object
            var wing = new Wing();
            wing.children.Add(new Child { label = "C" });
            wing.notes.Add("west side");
            Assert.Equal("C", Assert.Single(SerializeXmlReader.ReadFromString<Wing>(SerializeXmlWriter.WriteToString("wing", wing), "wing").children).label);
        }

        public class Wing
        {
            [SerializeList("children")] public Children children = new Children();
            [SerializeList("notes")] public System.Collections.ArrayList notes = new System.Collections.ArrayList();
        }

        [Fact]
        public void BinaryRoundTripKeepsAListClassOfItsOwnAndANonGenericList()
        {
            var wing = new Wing();
            wing.children.Add(new Child { label = "A" });
            wing.children.Add(new Child { label = "B" });
            wing.notes.Add("west side");
            var read = SerializeBinaryReader.ReadFromString<Wing>(SerializeBinaryWriter.WriteToString("wing", wing), "wing");
            Assert.Equal(2, read.children.Count);
            Assert.Equal("B", read.children[1].label);
            Assert.Equal("west side", Assert.Single(read.notes));
        }

        // Run in a domain of its own, so that this domain loads the assembly only from its file.
        static void SaveNamedTypes()
        {
            string path = (string)AppDomain.CurrentDomain.GetData("path");
            var name = new System.Reflection.AssemblyName(Path.GetFileNameWithoutExtension(path));
            var ab = AppDomain.CurrentDomain.DefineDynamicAssembly(name, System.Reflection.Emit.AssemblyBuilderAccess.Save, Path.GetDirectoryName(path));
            var mb = ab.DefineDynamicModule(name.Name, Path.GetFileName(path));
            var named = typeof(NameAttribute).GetConstructor(new[] { typeof(string) });
            for (int i = 0; i < 3000; i++)
            {
                var tb = mb.DefineType(name.Name + ".Part" + i, System.Reflection.TypeAttributes.Public);
                tb.SetCustomAttribute(new System.Reflection.Emit.CustomAttributeBuilder(named, new object[] { name.Name + "_part" + i }));
                tb.CreateType();
            }
            ab.Save(Path.GetFileName(path));
        }

        [Fact]
        public void TypeLookupsGoOnWhileAnotherThreadLoadsAnAssembly()
        {
            string path = Path.Combine(Path.GetTempPath(), "NamedParts" + Guid.NewGuid().ToString("N") + ".dll");
            var domain = AppDomain.CreateDomain("save", null, AppDomain.CurrentDomain.SetupInformation);
            domain.SetData("path", path);
            domain.DoCallBack(SaveNamedTypes);
            AppDomain.Unload(domain);

            // the first lookup fills the registry; the assembly loaded next registers its types as it loads
            Assert.Equal(typeof(string), "String".FindType());
            string last = Path.GetFileNameWithoutExtension(path) + "_part2999";
            var load = System.Threading.Tasks.Task.Run(() => System.Reflection.Assembly.LoadFrom(path));
            while (!load.IsCompleted)
            {
                Assert.NotEmpty(ReflectUti.FindTypes("*"));
                Assert.Equal(typeof(string), "String".FindType());
            }
            Assert.Equal(last, load.Result.GetType(Path.GetFileNameWithoutExtension(path) + ".Part2999").TypeName());
            Assert.Equal(load.Result, last.FindType().Assembly);
        }

        [Fact]
        public void FormulaEvaluatesWithFieldsAndReportsMissingOnes()
        {
            var formula = new ExpressionEvaluation("2*(Base+3)^2");
            formula.SetField("base", 1);
            Assert.Equal(32, formula.Evaluate(), 9);

            // a field that neither SetField nor OnField gives stops the evaluation
            var missing = new ExpressionEvaluation("height*2");
            Assert.Throws<Exception>(() => missing.Evaluate());

            // a result that is not a number comes back as the double null
            Assert.True(Defs.IsNull(new ExpressionEvaluation("raiz(0-4)").Evaluate()));
        }

        [Fact]
        public void FormulaKeepsAUnaryMinusAndAnOperatorInAFunctionArgument()
        {
            Assert.Equal(-6, new ExpressionEvaluation("-2*3").Evaluate(), 9);
            Assert.Equal(3, new ExpressionEvaluation("max(1+2,0)").Evaluate(), 9);
        }

        [Fact]
        public void ToIntegerGivesAWholeNegativeAngleBackAsItIs()
        {
            // Report3DMacro.ElementTables writes MathUti.ToInteger(ang) before the degree sign
            Assert.Equal(-30, MathUti.ToInteger(-30.0));
            Assert.Equal(-3, MathUti.ToInteger(-2.7));
        }

        [Fact]
        public void ParallelAddEndsOnceTheSumIsNaN()
        {
            double sum = 0;
            ParallelUti.Add(ref sum, double.NaN);
            // every later add on a location holding NaN once spun for ever
            var add = System.Threading.Tasks.Task.Run(() => ParallelUti.Add(ref sum, 1));
            Assert.True(add.Wait(5000));
            Assert.True(double.IsNaN(sum));
        }

        [Fact]
        public void AFileTypeWithNoContentTypeIsABinaryStream()
        {
            Assert.Equal("application/octet-stream", FileUti.GetMimeType("model.no-such-type"));
        }
    }
}
