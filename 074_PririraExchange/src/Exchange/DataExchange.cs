using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using Pririra.BrariTor;
using Pririra.FiMo;
using Pririra.ProFi;

namespace Pririra.Exchange
{
    /// <summary>
    /// Data sent from one program to another. The sender writes it as XML to a temporary file and
    /// starts the receiver with the argument /DataExchange:"file"; the receiver reads it back.
    /// </summary>
    public class DataExchange
    {
        private const string Argument = "/DataExchange:";
        private static readonly XmlSerializer m_serializer = new XmlSerializer(typeof(DataExchange));

        public EApplication Source { get; set; }

        public EApplication Destination { get; set; }

        /// <summary>
        /// The transfer object of the pair Source to Destination, written as an element named by its type.
        /// </summary>
        [XmlElement(typeof(FiMoToProFi)), XmlElement(typeof(FiMoToBrariTor))]
        [XmlElement(typeof(ProFiToFiMo)), XmlElement(typeof(ProFiToBrariTor))]
        [XmlElement(typeof(BrariTorToFiMo)), XmlElement(typeof(BrariTorToProFi))]
        public object Data { get; set; }

        public static DataExchange Create(EApplication source, EApplication destination, DataGenerator generator)
        {
            if (generator == null) throw new ArgumentNullException(nameof(generator));
            return new DataExchange { Source = source, Destination = destination, Data = CreateData(source, destination, generator) };
        }

        private static object CreateData(EApplication source, EApplication destination, DataGenerator generator)
        {
            switch (source)
            {
                case EApplication.FiMo when destination == EApplication.ProFi: return generator.CreateFiMoToProFi();
                case EApplication.FiMo when destination == EApplication.BrariTor: return generator.CreateFiMoToBrariTor();
                case EApplication.ProFi when destination == EApplication.FiMo: return generator.CreateProFiToFiMo();
                case EApplication.ProFi when destination == EApplication.BrariTor: return generator.CreateProFiToBrariTor();
                case EApplication.BrariTor when destination == EApplication.FiMo: return generator.CreateBrariTorToFiMo();
                case EApplication.BrariTor when destination == EApplication.ProFi: return generator.CreateBrariTorToProFi();
                default: throw new ArgumentException($"No exchange from {source} to {destination}.");
            }
        }

        /// <summary>
        /// Reads the exchange named on this program's command line, or null when there is none.
        /// </summary>
        public static DataExchange FromCommandline(bool removeFile)
        {
            var argument = Environment.GetCommandLineArgs().Skip(1)
                .FirstOrDefault(a => a.StartsWith(Argument, StringComparison.OrdinalIgnoreCase));
            var fileName = argument?.Substring(Argument.Length).Trim('"');
            if (string.IsNullOrEmpty(fileName) || !File.Exists(fileName)) return null;
            try
            {
                return Load(fileName);
            }
            finally
            {
                if (removeFile) File.Delete(fileName);
            }
        }

        public void ToCommandLine(FileInfo program) => ToCommandLine(program.FullName);

        /// <summary>
        /// Writes the exchange to a temporary file and starts the program with it.
        /// </summary>
        public void ToCommandLine(string program)
        {
            var fileName = Path.GetTempFileName();
            Save(fileName);
            Process.Start(program, $"{Argument}\"{fileName}\"");
        }

        public static DataExchange Load(string fileName)
        {
            using (var stream = File.OpenRead(fileName))
            {
                return (DataExchange)m_serializer.Deserialize(stream);
            }
        }

        public void Save(string fileName)
        {
            using (var stream = File.Create(fileName))
            {
                m_serializer.Serialize(stream, this);
            }
        }
    }
}
