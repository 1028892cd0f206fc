using System;
using System.Data;
using System.Linq;
using System.ServiceModel;
using CalneTro.CalneTroService;

namespace CalneTro.Example
{
    // Runs one operation of the GaltaTra data layer: the first argument names it, the rest are its arguments.
    static class Program
    {
        static void Main(string[] args)
        {
            GaltaTraDataLayerSoap channel = new ChannelFactory<GaltaTraDataLayerSoap>("GaltaTraDataLayerSoap").CreateChannel();
            object answer = typeof(GaltaTraDataLayerSoap).GetMethod(args[0]).Invoke(channel, args.Skip(1).ToArray<object>());
            if (answer is DataSet dataSet)
                Console.WriteLine(dataSet.GetXml());
            else if (answer is string[] items)
                foreach (string item in items) Console.WriteLine(item);
            else
                Console.WriteLine(answer);
        }
    }
}
