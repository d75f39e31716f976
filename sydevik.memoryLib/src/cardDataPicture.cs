using System;

namespace sydevik.memoryLib {
  /**
     Contains the data for a picture card
  */
  [Serializable()]
  public class cardDataPicture : cardData {

    /// <summary>
    /// The image reference is stored as given, so the card shares the Image with the caller and
    /// does not dispose of it.
    /// </summary>
    protected System.Drawing.Image m_pic;

    /**
       Create cardData with the given id containing the given image
       \param id - id of the created cardData
       \param img - image the created cardData should contain
    */
    public cardDataPicture(int id,System.Drawing.Image img) :base(id) { m_pic=img;}

    /// <summary>
    /// Reports imgCard, which tells callers to read the content through image().
    /// </summary>
    public override cardData.e_cardType cardType{ get {return cardData.e_cardType.imgCard;} }


    /**
       \return the image saved in the cardData
    */
    public System.Drawing.Image image(){return m_pic;}
  };
}
