using System;
using System.IO;
using System.Security.Cryptography;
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

        //Fills the OEM list with the partners of OEMPartners.txt shipped with the program, one "name;key" a line
        private void InitializeCombobox()
        {
            foreach (string Partner in File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OEMPartners.txt")))
            {
                string[] NameAndKey = Partner.Split(';');
                _OEMNames.Add(NameAndKey[0]);
                _OEMKeys.Add(NameAndKey[1]);
                OEMComboBox.Items.Add(NameAndKey[0]);
            }
            OEMComboBox.SelectedIndex = 0;
        }

        //Recursive decrypting (mode 1, Import) or crypting (Export) of all files of iOriginDirectory and its sub-directories into iDestinationDirectory
        private void ProcessFiles(int iMode, string iOriginDirectory, string iDestinationDirectory)
        {
            foreach (string FileFullName in Directory.GetFiles(iOriginDirectory))
            {
                string DestinationFile = Path.Combine(iDestinationDirectory, Path.GetFileName(FileFullName));
                //a file which is already as wanted is copied as it is
                if (iMode == 1 && IsCrypted(FileFullName))
                    DecryptFile(FileFullName, DestinationFile);
                else if (iMode != 1 && !IsCrypted(FileFullName))
                    CryptFile(FileFullName, DestinationFile);
                else
                    File.Copy(FileFullName, DestinationFile, true);
                progressBar.PerformStep();
            }

            foreach (string SubDirectoryFullName in Directory.GetDirectories(iOriginDirectory))
            {
                string DestinationSubDirectory = Path.Combine(iDestinationDirectory, Path.GetFileName(SubDirectoryFullName));
                Directory.CreateDirectory(DestinationSubDirectory);
                ProcessFiles(iMode, SubDirectoryFullName, DestinationSubDirectory);
            }
        }

        //AES key of the current OEM partner: SHA-256 of its key
        private byte[] CurrentCryptKey()
        {
            using (SHA256 Hash = SHA256.Create())
                return Hash.ComputeHash(Encoding.UTF8.GetBytes(_CurrentKey));
        }

        //Crypted file: encoding signature, AES initialization vector, AES data of the original file
        private void CryptFile(string iOriginFile, string iDestinationFile)
        {
            using (Aes Cipher = Aes.Create())
            using (FileStream Origin = File.OpenRead(iOriginFile))
            using (FileStream Destination = File.Create(iDestinationFile))
            {
                Cipher.Key = CurrentCryptKey();
                byte[] Signature = Encoding.ASCII.GetBytes("V5DRM");
                Destination.Write(Signature, 0, Signature.Length);
                Destination.Write(Cipher.IV, 0, Cipher.IV.Length);
                using (CryptoStream Crypted = new CryptoStream(Destination, Cipher.CreateEncryptor(), CryptoStreamMode.Write))
                    Origin.CopyTo(Crypted);
            }
        }

        //Reverse of CryptFile
        private void DecryptFile(string iOriginFile, string iDestinationFile)
        {
            using (Aes Cipher = Aes.Create())
            using (FileStream Origin = File.OpenRead(iOriginFile))
            using (FileStream Destination = File.Create(iDestinationFile))
            {
                byte[] IV = new byte[Cipher.IV.Length];
                Origin.Seek("V5DRM".Length, SeekOrigin.Begin);
                Origin.Read(IV, 0, IV.Length);
                Cipher.Key = CurrentCryptKey();
                Cipher.IV = IV;
                using (CryptoStream Decrypted = new CryptoStream(Origin, Cipher.CreateDecryptor(), CryptoStreamMode.Read))
                    Decrypted.CopyTo(Destination);
            }
        }
    }
}
