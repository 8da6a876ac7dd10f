/*
 * Loads the application definition XML by relative file name, saves it into a memory stream, and
 * returns that stream as the only model fragment, exported through MEF as the loader service.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.IO;
using System.Xml.Linq;
using Microsoft.LightSwitch.Model;

[Export(typeof(IApplicationDefinitionLoaderService))]
public class ApplicationDefinitionLoader : IApplicationDefinitionLoaderService
{
    private const string AppDefinition = "ApplicationDefinition.lsml";

    [System.Diagnostics.DebuggerNonUserCode()]
    public ApplicationDefinitionLoader()
    {
    }

    public IEnumerable<Stream> LoadModelFragments()
    {
        var payload = new List<Stream>();

        XDocument document = XDocument.Load(AppDefinition);

        var stream = new MemoryStream();
        document.Save(stream);
        // Saving leaves the position at the end, so rewinding lets consumers read the XML from its
        // start.
        stream.Seek(0, SeekOrigin.Begin);
        
        payload.Add(stream);
        
        return payload;
    }
}
