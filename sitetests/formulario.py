# Reads an HTML page on stdin and prints the action of its N-th form (first argument, from 0) and, on the next
# line, that form's hidden fields as a urlencoded body: what a browser posts when the card's image is clicked.
# Further arguments name=value set a field, as a page's script does before it posts the form back.
import html.parser, sys, urllib.parse

class Formularios(html.parser.HTMLParser):
    def __init__(self):
        super().__init__()
        self.formularios = []

    def handle_starttag(self, tag, atributos):
        atributos = dict(atributos)
        if tag == "form":
            self.formularios.append((atributos.get("action", ""), []))
        elif tag == "input" and atributos.get("type") == "hidden" and self.formularios:
            self.formularios[-1][1].append((atributos.get("name"), atributos.get("value") or ""))

leitor = Formularios()
leitor.feed(sys.stdin.read())
acao, campos = leitor.formularios[int(sys.argv[1])]
campos = dict(campos)
campos.update(argumento.split("=", 1) for argumento in sys.argv[2:])
print(acao)
print(urllib.parse.urlencode(campos))
