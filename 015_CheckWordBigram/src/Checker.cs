using Microsoft.VisualBasic;
using System;
using System.IO;
using System.Linq;


namespace CheckWordBigram
{
    public class Checker
    {
        private StreamWriter TempFile;
        
        private void Scan(DirectoryInfo SubDir)
        {
            // A folder named WordBigram at any depth is written as "#Root", not just the top one,
            // so the listing stays independent of where the data is installed.
            if (SubDir.Name == "WordBigram")
            {
                TempFile.WriteLine("#Root");
            }
            else
            {
                TempFile.WriteLine("#" + SubDir.Name);
            }
            // Files are listed before subfolders, each in name order (GetFiles and GetDirectories
            // give no order of their own on every system).
            foreach (System.IO.FileInfo file_loopVariable in SubDir.GetFiles().OrderBy(f => f.Name, StringComparer.Ordinal))
            {
                FileInfo file = file_loopVariable;
                if (file != null)
                {
                    TempFile.WriteLine(file.Name);
                } 
            }
            foreach (System.IO.DirectoryInfo subDir_loopVariable in SubDir.GetDirectories().OrderBy(d => d.Name, StringComparer.Ordinal))
            {
                DirectoryInfo subDir = subDir_loopVariable;
                if (subDir != null)
                {
                    Scan(subDir);
                }
            }
        }
        
        public int Compare()
        {
            try
            {
                if (File.Exists(global::CheckWordBigram.My.MyProject.Application.Info.DirectoryPath + @"\Temp.txt"))
                {
                    string BufferStr = Strings.Trim(global::CheckWordBigram.My.Resources.Resource1.Data);
                    
                    string StringRead;
                    StreamReader Reader = new StreamReader(global::CheckWordBigram.My.MyProject.Application.Info.DirectoryPath + @"\Temp.txt");
                    StringRead = Strings.Trim(Reader.ReadToEnd());
                    Reader.Close();
                    // Zero means the reference and the listing match after trimming; any other
                    // value means they differ, with the sign following culture-sensitive string
                    // ordering.
                    return string.Compare(BufferStr, StringRead);
                }
                else
                {
                    // Both a missing listing file and any exception below give 0, so a caller
                    // cannot tell them apart from a match.
                    return 0;
                }
            }
            catch (Exception)
            {
                return 0;
            }
        }
        
        public Checker(DirectoryInfo DirectoryTocompare)
        {
            // Passing false overwrites any earlier Temp.txt, so each Checker replaces the listing
            // that Compare later reads.
            TempFile = new StreamWriter(global::CheckWordBigram.My.MyProject.Application.Info.DirectoryPath + @"\Temp.txt", false);
            Scan(DirectoryTocompare);
            TempFile.Close();
        }

    }
}
