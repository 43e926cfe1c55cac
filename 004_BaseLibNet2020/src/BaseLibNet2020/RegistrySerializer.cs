/*
 * Holds one link's text, url and visited flag; text and url are fixed at construction, and only
 * Visited can change afterwards.
 */
namespace BaseLibNet2020 {
	class RegistrySerializer {
        string text;
        string url;
        bool visited;
        public RegistrySerializer(string text, string url, bool visited) {
			this.text = text;
			this.url = url;
			this.visited = visited;
		}
		public string Text {
			get { return text; }
		}
		public string Url {
			get { return url; }
		}
		public bool Visited {
			get { return visited; }
			set {
				if(visited != value)
					visited = value;
			}
		}
	}
}
