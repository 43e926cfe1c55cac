using System;
using System.IO;
using Xunit;

namespace lang3dm.Tests
{
    // Reads the dictionaries shipped in 019_lang3dm/src/XML, copied beside this assembly at build time.
    public class LanguageTests
    {
        static void Load(string language)
        {
            Language.SetLanguage(language);
            Language.SetPathSessionDir(AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\'), false);
        }

        [Fact]
        public void FormControlAndMessageTextsComeFromTheDictionaries()
        {
            Load("it");
            // the text frmWindSettings' Designer sets on GroupBox1, and ShowMessage's "Annulla" marker message
            Assert.Equal("Pressione del vento", Language.GetFromDictionary("frmWindSettings", "GroupBox1", "Text", "Controls"));
            Assert.Equal("Annulla", Language.GetFromDictionary("UtilModel", "UtilModel_Msg055"));
            // GetString reads XML\Messages.xml; a leading IT_/EN_ is dropped
            Assert.Equal("cancel", Language.GetString("EN_cancel"));
        }

        [Fact]
        public void EnglishFallsBackToTheItalianText()
        {
            Load("en");
            try
            {
                Assert.Equal("Pressione del vento", Language.GetFromDictionary("frmWindSettings", "GroupBox1", "Text", "Controls"));
                Assert.Equal("yes", Language.GetString("yes"));
            }
            finally
            {
                Language.SetLanguage("it");
            }
        }

        [Fact]
        public void MissingKeysGiveTheErrorTexts()
        {
            Load("it");
            Assert.Equal("(Err1)String not found:frmWindSettings, NoSuchControl, Text",
                Language.GetFromDictionary("frmWindSettings", "NoSuchControl", "Text", "Controls"));
            Assert.Equal("(Err2)String not found.", Language.GetString("NoSuchMessage"));
        }
    }
}
