/*
 * Checks that a deck survives a BinaryFormatter round trip in memory, keeping its name,
 * description and each card's type and content. It also checks that card equality looks only at
 * the first constructor argument.
 */
using System.Collections;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using Xunit;

namespace sydevik.memoryLib.tests {
  public class cardDataCollectionTests {
    [Fact]
    public void aDeckWrittenAndReadBackKeepsItsNameDescriptionAndCards() {
      var deck = new cardDataCollection();
      deck.name = "animals";
      deck.description = "two pairs";
      deck.items = new ArrayList { new cardDataString(0, "cat"), new cardDataPicture(1, new Bitmap(3, 2)) };
      var stream = new MemoryStream();
      new BinaryFormatter().Serialize(stream, deck);
      // Rewinds first: after Serialize the position sits at the end, where Deserialize would find
      // nothing to read.
      stream.Position = 0;
      var read = (cardDataCollection)new BinaryFormatter().Deserialize(stream);

      Assert.Equal("animals", read.name);
      Assert.Equal("two pairs", read.description);
      var str = Assert.IsType<cardDataString>(read.items[0]);
      Assert.Equal(cardData.e_cardType.stringCard, str.cardType);
      Assert.Equal("cat", str.str());
      var pic = Assert.IsType<cardDataPicture>(read.items[1]);
      Assert.Equal(cardData.e_cardType.imgCard, pic.cardType);
      // Only the 3 by 2 size is checked, not pixel data.
      Assert.Equal(new Size(3, 2), pic.image().Size);
    }

    [Fact]
    public void cardsMatchByIdWhateverTheirKind() {
      // Equal for 4 and 4 across kinds, unequal for 4 and 5 despite the same text.
      Assert.True(new cardDataString(4, "four").Equals(new cardDataPicture(4, null)));
      Assert.False(new cardDataString(4, "four").Equals(new cardDataString(5, "four")));
    }
  }
}
