/*
 * Checks that Checker.Compare returns zero for the WordBigram folder in the working directory and
 * nonzero for a copy missing one file. CopyCorpus builds that copy in a named temp folder, so the
 * shipped folder is never altered.
 */
using System.IO;
using Xunit;

namespace CheckWordBigram.Tests
{
    public class CheckerTests
    {
        private static DirectoryInfo CopyCorpus(string name)
        {
            var target = new DirectoryInfo(Path.Combine(Path.GetTempPath(), name, "WordBigram"));
            // Clears the whole named temp folder first, because CopyTo without overwrite throws if
            // a file is left from an earlier run.
            if (target.Parent.Exists) target.Parent.Delete(true);
            foreach (var file in new DirectoryInfo("WordBigram").GetFiles("*", SearchOption.AllDirectories))
            {
                // Strips the source root and one separator, so ".../WordBigram/1/150.talritec"
                // becomes "1/150.talritec" under target.
                var copy = new FileInfo(Path.Combine(target.FullName, file.FullName.Substring(Path.GetFullPath("WordBigram").Length + 1)));
                copy.Directory.Create();
                file.CopyTo(copy.FullName);
            }
            return target;
        }

        [Fact]
        public void ShippedCorpusComparesEqual()
        {
            Assert.Equal(0, new Checker(new DirectoryInfo("WordBigram")).Compare());
        }

        [Fact]
        public void CorpusWithoutABigramFileComparesUnequal()
        {
            var corpus = CopyCorpus("incomplete");
            File.Delete(Path.Combine(corpus.FullName, "1", "150.talritec"));
            Assert.NotEqual(0, new Checker(corpus).Compare());
        }
    }
}
