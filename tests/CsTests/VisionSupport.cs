using System;
using System.Drawing;
using System.IO;
using Emgu.CV;
using Emgu.CV.Structure;
using Microsoft.Win32;

namespace CsTests
{
    /// <summary>Frames for the camera stand-in, the vision files the code reads, and the databases of the SQL stand-in.</summary>
    internal static class VisionSupport
    {
        /// <summary>Writes the frames as the camera stand-in's folder, in order, and points the camera at it.</summary>
        public static string UseFrames(params Image<Bgr, byte>[] frames)
        {
            string folder = Path.Combine(Path.GetTempPath(), "frames-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            for (int i = 0; i < frames.Length; i++) frames[i].ToBitmap().Save(Path.Combine(folder, i.ToString("D2") + ".png"), System.Drawing.Imaging.ImageFormat.Png);
            Environment.SetEnvironmentVariable(Capture.FolderSetting, folder);
            return folder;
        }

        public static Image<Bgr, byte> Plain(Bgr colour, int width = 640, int height = 480)
        {
            var img = new Image<Bgr, byte>(width, height);
            img.Draw(new Rectangle(0, 0, width, height), colour, -1);
            return img;
        }

        /// <summary>The SQL stand-in's connection string for a catalog (test.sh sets SQLSERVER_PORT).</summary>
        public static string ConnectionString(string catalog)
        {
            string port = Environment.GetEnvironmentVariable("SQLSERVER_PORT");
            if (string.IsNullOrEmpty(port)) throw new InvalidOperationException("SQLSERVER_PORT is not set: run the tests through test.sh");
            return "Data Source=127.0.0.1," + port + ";Initial Catalog=" + catalog + ";User Id=tests;Password=tests";
        }

        /// <summary>Points 003 at the Consumables catalog through its registry values, as start-consumables.sh does.</summary>
        public static void PrepareConsumablesDatabase()
        {
            string port = Environment.GetEnvironmentVariable("SQLSERVER_PORT");
            var enc = new MileVia.Shared.Encryption.Encryption();
            using (var k = Registry.LocalMachine.CreateSubKey(@"Software\DalroVia\Consumables")) k.SetValue("DSN", "Consumables");
            using (var k = Registry.LocalMachine.CreateSubKey(@"Software\ODBC\ODBC.INI\Consumables"))
            {
                k.SetValue("Server", "127.0.0.1," + port);
                k.SetValue("Database", "Consumables");
            }
            using (var k = Registry.LocalMachine.CreateSubKey(@"Software\SECURE\DalroVia\Consumables\Database"))
            {
                k.SetValue("LoginName", enc.Encrypt("tests"));
                k.SetValue("Password", enc.Encrypt("tests"));
            }
        }
    }
}
