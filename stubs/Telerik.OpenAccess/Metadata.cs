// Stand-in for the ORM's model metadata: each class's table and key, read from the plain XML of a
// .rlinq file (<model><class name="" table="" key="" /></model>).
namespace Telerik.OpenAccess.Metadata
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Xml.Linq;

    public abstract class MetadataSource
    {
        internal Dictionary<string, (string Table, string Key)> Classes { get; } = new Dictionary<string, (string Table, string Key)>();
    }

    public class XmlMetadataSource : MetadataSource
    {
        /// <summary>
        /// Reads the resource of this exact name embedded in the calling assembly.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static XmlMetadataSource FromAssemblyResource(string resourceName)
        {
            var source = new XmlMetadataSource();
            using (var stream = Assembly.GetCallingAssembly().GetManifestResourceStream(resourceName))
            {
                foreach (XElement element in XDocument.Load(stream).Root.Elements("class"))
                    source.Classes[(string)element.Attribute("name")] = ((string)element.Attribute("table"), (string)element.Attribute("key"));
            }
            return source;
        }
    }
}
