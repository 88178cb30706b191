/*
 * Keeps image records (name, ID, value and style ID) in a typed wrapper over CollectionBase.
 * Entries are added, removed and indexed by position, and looked up either by reference or by
 * ImageID.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Collections;

namespace ExcelAddIn1
{
    public class ImageClass
    {
        private string _ImageName = "";
        private string _ImageID = "";
        private string _ImageValue = "";
        private string _ImageStyleID;
        public string ImageName
        {
            get { return _ImageName; }
            set { _ImageName = value; }
        }
        public string ImageID
        {
            get { return _ImageID; }
            set { _ImageID = value; }
        }
        public string ImageValue
        {
            get { return _ImageValue; }
            set { _ImageValue = value; }
        }
        public string ImageStyleID
        {
            get { return _ImageStyleID; }
            set { _ImageStyleID = value; }
        }
    }
    public class ImageClassCollection : CollectionBase
    {
        public void Add(ImageClass ImgCls)
        {
            List.Add(ImgCls);
        }
        public void Remove(ImageClass ImgCls)
        {
            List.Remove(ImgCls);
        }
        /// <summary>
        /// ImageClass does not override Equals, so this is true only for the very same instance,
        /// not for another object with equal fields.
        /// </summary>
        public bool Contains(ImageClass ImgCls)
        {
            return List.Contains(ImgCls);
        }

        /// <summary>
        /// Searches the collection given as argument, which need not be this one, and returns the
        /// first entry whose ImageID equals imageid, or null if none does.
        /// </summary>
        public ImageClass Find(ImageClassCollection imageClassCollection, string imageid)
        {
            ImageClass vImgCls=null;
            foreach (ImageClass imgCls in imageClassCollection)
            {
                if (imgCls.ImageID == imageid)
                {
                    vImgCls = imgCls;
                    break;
                }
            }
            return vImgCls;
        }
        public ImageClass this[int index]
        {
            get { return (ImageClass)List[index]; }
        }
    }
}
