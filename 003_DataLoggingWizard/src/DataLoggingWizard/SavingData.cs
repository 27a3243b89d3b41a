using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace DataLoggingWizard
{
    /// <summary>
    /// A logging choice as saved in a .dlw file: the parameters, the sample interval and the capture size.
    /// A file written by a later version of the layout is refused with a VersionException.
    /// </summary>
    [Serializable]
    public class SavingData
    {
        private const int CurrentVersion = 1;
        private int m_Version = CurrentVersion;

        public List<SavingInstanceData> InstanceData { get; private set; }
        public TimeSpan SampleInterval { get; private set; }
        public TimeSpan SizeOfCapture { get; private set; }
        public bool UseSamples { get; private set; }

        public SavingData(List<SavingInstanceData> instanceData, TimeSpan sampleInterval, TimeSpan sizeOfCapture, bool useSamples)
        {
            InstanceData = instanceData;
            SampleInterval = sampleInterval;
            SizeOfCapture = sizeOfCapture;
            UseSamples = useSamples;
        }

        [OnDeserialized]
        private void CheckVersion(StreamingContext context)
        {
            if (m_Version > CurrentVersion)
                throw new VersionException();
        }
    }

    /// <summary>One saved parameter: its type, port, number and the bit to log.</summary>
    [Serializable]
    public class SavingInstanceData
    {
        public ParameterType Type { get; private set; }
        public int Port { get; private set; }
        public int Number { get; private set; }
        public int Bit { get; private set; }

        public SavingInstanceData(ParameterType type, int port, int number, int bit)
        {
            Type = type;
            Port = port;
            Number = number;
            Bit = bit;
        }
    }

    /// <summary>A saved file of a layout version this wizard does not read.</summary>
    [Serializable]
    public class VersionException : Exception
    {
    }
}
