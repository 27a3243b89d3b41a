using System.IO;
using ZenmeTro;

namespace ValnoZa
{
    /// <summary>
    /// A diagram button's document: after the common object data it stores the number of the
    /// diagram of the same port that the button brings up.
    /// </summary>
    public class ShowDiagramButtonDoc : DisableObjDoc, IShowDiagramButtonDoc
    {
        protected internal ShowDiagramButtonDoc(DiagramDoc diagramDocOwner, int nDrawObjID)
            : base(diagramDocOwner, nDrawObjID)
        {
        }

        public int ShowDiagram_DiagramNumber { get; private set; }

        public override void Deserialize(CArchive archive, BinaryReader reader)
        {
            base.Deserialize(archive, reader);
            ShowDiagram_DiagramNumber = reader.ReadInt32();
        }
    }
}
