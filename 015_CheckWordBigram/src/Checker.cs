/*
 * Writes a listing of a directory tree into Temp.txt beside the application, then compares that
 * listing with a stored reference text. The constructor opens the writer, walks the tree
 * recursively and closes the writer, so Compare reads a complete listing only after construction.
 * Any folder named "WordBigram" gets the header "#Root", every other folder "#" plus its name.
 */
using Microsoft.VisualBasic;
using System;
using System.IO;
using System.Linq;


namespace CheckWordBigram
{
    public class Checker
    {
        private StreamWriter listingFile;
        
        private void Scan(DirectoryInfo directory)
        {
            if (directory.Name == "WordBigram")
            {
                listingFile.WriteLine("#Root");
            }
            else
            {
                listingFile.WriteLine("#" + directory.Name);
            }
            // Files are listed before subfolders, each in name order (GetFiles and GetDirectories
            // give no order of their own on every system).
            foreach (FileInfo file in directory.GetFiles().OrderBy(f => f.Name, StringComparer.Ordinal))
            {
                if (file != null)
                {
                    listingFile.WriteLine(file.Name);
                } 
            }
            foreach (DirectoryInfo subDir in directory.GetDirectories().OrderBy(d => d.Name, StringComparer.Ordinal))
            {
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
                    // Both texts are trimmed, so the trailing newline left by the last WriteLine
                    // does not count as a difference.
                    string reference = Strings.Trim(global::CheckWordBigram.My.Resources.Resource1.Data);
                    
                    StreamReader reader = new StreamReader(global::CheckWordBigram.My.MyProject.Application.Info.DirectoryPath + @"\Temp.txt");
                    string listing = Strings.Trim(reader.ReadToEnd());
                    reader.Close();
                    // Culture-sensitive ordering: zero for equal text, otherwise negative or
                    // positive.
                    return string.Compare(reference, listing);
                }
                else
                {
                    // A missing listing and any exception both yield 0, the same value as a match.
                    return 0;
                }
            }
            catch (Exception)
            {
                return 0;
            }
        }
        
        public Checker(DirectoryInfo directoryToCompare)
        {
            // Passing false overwrites any earlier Temp.txt instead of appending to it.
            listingFile = new StreamWriter(global::CheckWordBigram.My.MyProject.Application.Info.DirectoryPath + @"\Temp.txt", false);
            Scan(directoryToCompare);
            listingFile.Close();
        }

    }
}
