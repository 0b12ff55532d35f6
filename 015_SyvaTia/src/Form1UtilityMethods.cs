using System.IO;
using System.Text;

namespace SyvaTia
{
    public partial class Form1
    {
        //Calculation of Number of files for all sub-directories of OriginPath var including the query directory
        private int NumberOfFiles(string iOriginDirectory)
        {
	        //predefine inital value as total number of files in origin directory
	        int TotalNumberOfFiles = Directory.GetFiles(iOriginDirectory).Length;

	        // Each subfolder's files are added recursively, but folders themselves are not
	        // counted, so an empty tree gives 0.
	        foreach (string SubDirectoryFullName in Directory.GetDirectories(iOriginDirectory))
                TotalNumberOfFiles = TotalNumberOfFiles + NumberOfFiles(SubDirectoryFullName);	

	        return TotalNumberOfFiles;
        }

        //Procedure checks if file is encoded or not by trying to locate encoding signature in the first 5 bytes
        private bool IsCrypted(string iFilePath) {
	        //only files which have encoding signature inside of first 5 bytes are encoded
	        bool IsCrypted  = false;
	        using (FileStream open = File.OpenRead(iFilePath)) {
		        byte[] buf = new byte[5];
		        UTF8Encoding temp = new UTF8Encoding(true);

		        // A file shorter than 5 bytes leaves the rest of the buffer zero, so it never
		        // matches and counts as not crypted.
		        open.Read(buf, 0, (buf.Length));

		        // The five decoded bytes must match the signature exactly, case included.
		        if (string.Compare("V5DRM", temp.GetString(buf)) == 0){
			        IsCrypted = true;
		        }
	        }

	        return IsCrypted;
        }
    }
}
