// Stand-in for the suppliers' sign-in service that 015 SyvaTia logs on to, which cannot be had here.
// The users and their passwords are the lines "login;password" of SignInUsers.txt beside the program;
// an empty login or password, an unknown login or a wrong password is refused.
using System;
using System.IO;

namespace SupplierSignIn
{
    public static class SignInService
    {
        public static bool Logon(string login, string password)
        {
            if (login.Length == 0 || password.Length == 0)
                return false;
            foreach (string line in File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SignInUsers.txt")))
            {
                string[] user = line.Split(';');
                if (user.Length == 2 && user[0] == login && user[1] == password)
                    return true;
            }
            return false;
        }
    }
}
